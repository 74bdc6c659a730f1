''' <summary>
''' The typed DataSet of ClockED_ThemeInfo.cnf: one Main row with the theme's icon, tone flag,
''' colours (ARGB) and the Compact, Config and Full background flags.
''' </summary>
Public Class theme_settings
    Inherits DataSet

    ''' <summary>
    ''' ReadOnly keeps this field pointing at the same table that New adds to Tables, so code using
    ''' Main and code using Tables("Main") always see the same rows.
    ''' </summary>
    Public ReadOnly Main As New MainDataTable

    Public Sub New()
        DataSetName = "theme_settings"
        ' Once added, Main takes part in DataSet-wide operations such as ReadXml and WriteXml,
        ' which match data to tables by the name "Main".
        Tables.Add(Main)
    End Sub

    Public Class MainDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("Main")
            ' Icon and Tone have no default, so a new row holds DBNull in them until they are set;
            ' reading the Icon or Tone property before then throws, because DBNull does not
            ' convert to String.
            Columns.Add("Icon", GetType(String))
            Columns.Add("Tone", GetType(String))
            ' Name is inferred as String from the array. Each of these thirteen columns reads 0 on
            ' a new row until it is assigned.
            For Each Name In {"CColor", "CEColor", "CNColor", "Description", "FColor", "Text", "NotWork", "WorkStart", "LunchStart", "WorkEnd", "Compact", "Config", "Full"}
                ' Columns.Add returns the new DataColumn, so the default is set on the column just
                ' created.
                Columns.Add(Name, GetType(Integer)).DefaultValue = 0
            Next
        End Sub

        Public Function NewMainRow() As MainRow
            ' NewRow goes through NewRowFromBuilder below, so the DataRow it returns is a MainRow
            ' and the conversion succeeds. The row stays detached until AddMainRow.
            Return NewRow()
        End Function

        Public Sub AddMainRow(ByVal Row As MainRow)
            ' Adding a row that already belongs to this table throws ArgumentException.
            Rows.Add(Row)
        End Sub

        Protected Overrides Function GetRowType() As Type
            Return GetType(MainRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The table calls this for every row it creates, including rows made while data is
            ' loaded, which is what makes every row a MainRow.
            Return New MainRow(builder)
        End Function
    End Class

    Public Class MainRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so code outside the assembly gets rows only from the table.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Icon As String
            Get
                ' The indexer returns Object, which is converted to String on return.
                Return Me("Icon")
            End Get
            Set(value As String)
                Me("Icon") = value
            End Set
        End Property

        Public Property Tone As String
            Get
                Return Me("Tone")
            End Get
            Set(value As String)
                Me("Tone") = value
            End Set
        End Property

        Public Property CColor As Integer
            Get
                ' The stored value is an Integer, so the Object from the indexer converts straight
                ' back; a row fresh from NewMainRow returns 0 here.
                Return Me("CColor")
            End Get
            Set(value As Integer)
                Me("CColor") = value
            End Set
        End Property

        Public Property CEColor As Integer
            Get
                Return Me("CEColor")
            End Get
            Set(value As Integer)
                Me("CEColor") = value
            End Set
        End Property

        Public Property CNColor As Integer
            Get
                Return Me("CNColor")
            End Get
            Set(value As Integer)
                Me("CNColor") = value
            End Set
        End Property

        Public Property Description As Integer
            Get
                Return Me("Description")
            End Get
            Set(value As Integer)
                Me("Description") = value
            End Set
        End Property

        Public Property FColor As Integer
            Get
                Return Me("FColor")
            End Get
            Set(value As Integer)
                Me("FColor") = value
            End Set
        End Property

        Public Property Text As Integer
            Get
                Return Me("Text")
            End Get
            Set(value As Integer)
                Me("Text") = value
            End Set
        End Property

        Public Property NotWork As Integer
            Get
                Return Me("NotWork")
            End Get
            Set(value As Integer)
                Me("NotWork") = value
            End Set
        End Property

        Public Property WorkStart As Integer
            Get
                Return Me("WorkStart")
            End Get
            Set(value As Integer)
                Me("WorkStart") = value
            End Set
        End Property

        Public Property LunchStart As Integer
            Get
                Return Me("LunchStart")
            End Get
            Set(value As Integer)
                Me("LunchStart") = value
            End Set
        End Property

        Public Property WorkEnd As Integer
            Get
                Return Me("WorkEnd")
            End Get
            Set(value As Integer)
                Me("WorkEnd") = value
            End Set
        End Property

        Public Property Compact As Integer
            Get
                Return Me("Compact")
            End Get
            Set(value As Integer)
                Me("Compact") = value
            End Set
        End Property

        Public Property Config As Integer
            Get
                Return Me("Config")
            End Get
            Set(value As Integer)
                Me("Config") = value
            End Set
        End Property

        Public Property Full As Integer
            Get
                ' A value set on a detached row is kept and carried into the table when the row is
                ' added.
                Return Me("Full")
            End Get
            Set(value As Integer)
                Me("Full") = value
            End Set
        End Property
    End Class
End Class
