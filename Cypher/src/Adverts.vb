''' <summary>
''' The typed DataSet of the advert file: WBinary holds the dialog banner's adverts and WBinary1
''' the Notable Dates banner's. Each slot 1 to 15 is an image (_01Advert) and the URL it opens
''' (_01AdvertURL); the columns of WBinary1 end in 1.
''' </summary>
Public Class Adverts
    Inherits DataSet

    ''' <summary>
    ''' Builds the schema of a DataSet with two advert tables in code, with no designer schema file.
    ''' Each table's constructor names the table and calls AddSlots, which adds its thirty columns,
    ''' and the DataSet's constructor then adds both tables. The tables override the row factory, so
    ''' every row they create or load is one of the nested row classes. Those classes have read-only
    ''' properties that fetch a column by name. Rows are filled by loading data into the DataSet,
    ''' and a reader checks a slot's Is...Null function before reading its property.
    ''' </summary>
    Public ReadOnly WBinary As New WBinaryDataTable
    ''' <summary>
    ''' Both tables are created by field initializers, which VB runs at the start of the
    ''' constructor, so they exist before Tables.Add below. Each Adverts instance gets its own pair
    ''' of tables. Adding a table that already belongs to another DataSet would make Tables.Add
    ''' throw.
    ''' </summary>
    Public ReadOnly WBinary1 As New WBinary1DataTable

    ''' <summary>
    ''' XML loading matches data against these table and column names. The dialog reads the file
    ''' with XmlReadMode.IgnoreSchema, which discards any data whose elements match no table or
    ''' column here. DataSetName becomes the root element name when the set is written as XML.
    ''' </summary>
    Public Sub New()
        DataSetName = "Adverts"
        Tables.Add(WBinary)
        Tables.Add(WBinary1)
    End Sub

    ''' <summary>
    ''' Adds the columns in slot order, image then URL, so each table ends with 30 columns and slot
    ''' n sits at ordinals 2n - 2 and 2n - 1. For slot 7 these are 12 and 13. The method is Private
    ''' Shared in the outer class, yet the nested table constructors can still call it, and they are
    ''' its only callers.
    ''' </summary>
    Private Shared Sub AddSlots(ByVal Table As DataTable, ByVal Suffix As String)
        For Slot = 1 To 15
            ' Format pads the slot to two digits, so Slot 7 with Suffix "1" gives _07Advert1, and
            ' Slot 12 with Suffix "" gives _12Advert. These strings must match the literals in the
            ' row properties exactly, or the getters throw at run time.
            Table.Columns.Add("_" & Format(Slot, "00") & "Advert" & Suffix, GetType(Byte()))
            ' Neither column gets a default value, so a slot absent from the loaded data stays
            ' DBNull, which the Is...Null functions detect.
            Table.Columns.Add("_" & Format(Slot, "00") & "AdvertURL" & Suffix, GetType(String))
        Next
    End Sub

    ''' <summary>
    ''' The two table classes differ only in their table name, the suffix they pass to AddSlots and
    ''' the row class they create. A new table of this shape needs all three changed together.
    ''' </summary>
    Public Class WBinaryDataTable
        Inherits DataTable

        ''' <summary>
        ''' The base constructor runs first and the 30 columns are added after it, so a newly built
        ''' table already has its full schema and no rows.
        ''' </summary>
        Public Sub New()
            MyBase.New("WBinary")
            AddSlots(Me, "")
        End Sub

        ''' <summary>
        ''' DataTable asks for the row class through this, so it must name the same type that
        ''' NewRowFromBuilder returns.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(WBinaryRow)
        End Function

        ''' <summary>
        ''' Every row the table makes goes through this factory, whether from NewRow or during
        ''' loading. That lets the dialog assign Rows(i) directly to a WBinaryRow variable. Without
        ''' the override the rows would be plain DataRow objects and that assignment would throw.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New WBinaryRow(builder)
        End Function
    End Class

    ''' <summary>
    ''' Same layout as WBinaryDataTable, but with suffix "1", so its columns run from _01Advert1 to
    ''' _15AdvertURL1.
    ''' </summary>
    Public Class WBinary1DataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("WBinary1")
            AddSlots(Me, "1")
        End Sub

        Protected Overrides Function GetRowType() As Type
            Return GetType(WBinary1Row)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New WBinary1Row(builder)
        End Function
    End Class

    ''' <summary>
    ''' Typed view of one WBinary row, with an image property, a URL property and a null check for
    ''' each of the 15 slots. The properties are read-only, so values get in only through loading or
    ''' the base indexer. The dialog reads slot n from row index n - 1, so only that slot of that
    ''' row needs to be filled for slot n to appear.
    ''' </summary>
    Public Class WBinaryRow
        Inherits DataRow

        ''' <summary>
        ''' Friend, so only code in this assembly can build a row directly. The DataTable itself
        ''' builds rows through NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Reading a slot that holds DBNull fails here, because VB cannot convert DBNull to a Byte
        ''' array. Call Is_01AdvertNull first, as the dialog does. The same rule holds for every
        ''' property below.
        ''' </summary>
        Public ReadOnly Property _01Advert() As Byte()
            Get
                Return Me("_01Advert")
            End Get
        End Property

        ''' <summary>
        ''' Returns True when the value is DBNull, for example when the loaded data had no _01Advert
        ''' element for this row.
        ''' </summary>
        Public Function Is_01AdvertNull() As Boolean
            Return IsNull("_01Advert")
        End Function

        ''' <summary>
        ''' The URL is returned as stored, with no check of its form here. The dialog's IsWebUrl
        ''' filters it before anything is opened.
        ''' </summary>
        Public ReadOnly Property _01AdvertURL() As String
            Get
                Return Me("_01AdvertURL")
            End Get
        End Property

        ''' <summary>
        ''' The dialog shows slot 1 only when both this check and the image's check are False. An
        ''' image without a URL therefore leaves the banner empty.
        ''' </summary>
        Public Function Is_01AdvertURLNull() As Boolean
            Return IsNull("_01AdvertURL")
        End Function

        Public ReadOnly Property _02Advert() As Byte()
            Get
                Return Me("_02Advert")
            End Get
        End Property

        Public Function Is_02AdvertNull() As Boolean
            Return IsNull("_02Advert")
        End Function

        Public ReadOnly Property _02AdvertURL() As String
            Get
                Return Me("_02AdvertURL")
            End Get
        End Property

        Public Function Is_02AdvertURLNull() As Boolean
            Return IsNull("_02AdvertURL")
        End Function

        Public ReadOnly Property _03Advert() As Byte()
            Get
                Return Me("_03Advert")
            End Get
        End Property

        Public Function Is_03AdvertNull() As Boolean
            Return IsNull("_03Advert")
        End Function

        Public ReadOnly Property _03AdvertURL() As String
            Get
                Return Me("_03AdvertURL")
            End Get
        End Property

        Public Function Is_03AdvertURLNull() As Boolean
            Return IsNull("_03AdvertURL")
        End Function

        Public ReadOnly Property _04Advert() As Byte()
            Get
                Return Me("_04Advert")
            End Get
        End Property

        Public Function Is_04AdvertNull() As Boolean
            Return IsNull("_04Advert")
        End Function

        Public ReadOnly Property _04AdvertURL() As String
            Get
                Return Me("_04AdvertURL")
            End Get
        End Property

        Public Function Is_04AdvertURLNull() As Boolean
            Return IsNull("_04AdvertURL")
        End Function

        Public ReadOnly Property _05Advert() As Byte()
            Get
                Return Me("_05Advert")
            End Get
        End Property

        Public Function Is_05AdvertNull() As Boolean
            Return IsNull("_05Advert")
        End Function

        Public ReadOnly Property _05AdvertURL() As String
            Get
                Return Me("_05AdvertURL")
            End Get
        End Property

        Public Function Is_05AdvertURLNull() As Boolean
            Return IsNull("_05AdvertURL")
        End Function

        Public ReadOnly Property _06Advert() As Byte()
            Get
                Return Me("_06Advert")
            End Get
        End Property

        Public Function Is_06AdvertNull() As Boolean
            Return IsNull("_06Advert")
        End Function

        Public ReadOnly Property _06AdvertURL() As String
            Get
                Return Me("_06AdvertURL")
            End Get
        End Property

        Public Function Is_06AdvertURLNull() As Boolean
            Return IsNull("_06AdvertURL")
        End Function

        Public ReadOnly Property _07Advert() As Byte()
            Get
                Return Me("_07Advert")
            End Get
        End Property

        Public Function Is_07AdvertNull() As Boolean
            Return IsNull("_07Advert")
        End Function

        Public ReadOnly Property _07AdvertURL() As String
            Get
                Return Me("_07AdvertURL")
            End Get
        End Property

        Public Function Is_07AdvertURLNull() As Boolean
            Return IsNull("_07AdvertURL")
        End Function

        Public ReadOnly Property _08Advert() As Byte()
            Get
                Return Me("_08Advert")
            End Get
        End Property

        Public Function Is_08AdvertNull() As Boolean
            Return IsNull("_08Advert")
        End Function

        Public ReadOnly Property _08AdvertURL() As String
            Get
                Return Me("_08AdvertURL")
            End Get
        End Property

        Public Function Is_08AdvertURLNull() As Boolean
            Return IsNull("_08AdvertURL")
        End Function

        Public ReadOnly Property _09Advert() As Byte()
            Get
                Return Me("_09Advert")
            End Get
        End Property

        Public Function Is_09AdvertNull() As Boolean
            Return IsNull("_09Advert")
        End Function

        Public ReadOnly Property _09AdvertURL() As String
            Get
                Return Me("_09AdvertURL")
            End Get
        End Property

        Public Function Is_09AdvertURLNull() As Boolean
            Return IsNull("_09AdvertURL")
        End Function

        ''' <summary>
        ''' Slot 10 is at ordinals 18 and 19. Format already yields two digits here, so the names
        ''' keep the same pattern as slots 01 to 09.
        ''' </summary>
        Public ReadOnly Property _10Advert() As Byte()
            Get
                Return Me("_10Advert")
            End Get
        End Property

        Public Function Is_10AdvertNull() As Boolean
            Return IsNull("_10Advert")
        End Function

        Public ReadOnly Property _10AdvertURL() As String
            Get
                Return Me("_10AdvertURL")
            End Get
        End Property

        Public Function Is_10AdvertURLNull() As Boolean
            Return IsNull("_10AdvertURL")
        End Function

        Public ReadOnly Property _11Advert() As Byte()
            Get
                Return Me("_11Advert")
            End Get
        End Property

        Public Function Is_11AdvertNull() As Boolean
            Return IsNull("_11Advert")
        End Function

        Public ReadOnly Property _11AdvertURL() As String
            Get
                Return Me("_11AdvertURL")
            End Get
        End Property

        Public Function Is_11AdvertURLNull() As Boolean
            Return IsNull("_11AdvertURL")
        End Function

        Public ReadOnly Property _12Advert() As Byte()
            Get
                Return Me("_12Advert")
            End Get
        End Property

        Public Function Is_12AdvertNull() As Boolean
            Return IsNull("_12Advert")
        End Function

        Public ReadOnly Property _12AdvertURL() As String
            Get
                Return Me("_12AdvertURL")
            End Get
        End Property

        Public Function Is_12AdvertURLNull() As Boolean
            Return IsNull("_12AdvertURL")
        End Function

        Public ReadOnly Property _13Advert() As Byte()
            Get
                Return Me("_13Advert")
            End Get
        End Property

        Public Function Is_13AdvertNull() As Boolean
            Return IsNull("_13Advert")
        End Function

        Public ReadOnly Property _13AdvertURL() As String
            Get
                Return Me("_13AdvertURL")
            End Get
        End Property

        Public Function Is_13AdvertURLNull() As Boolean
            Return IsNull("_13AdvertURL")
        End Function

        Public ReadOnly Property _14Advert() As Byte()
            Get
                Return Me("_14Advert")
            End Get
        End Property

        Public Function Is_14AdvertNull() As Boolean
            Return IsNull("_14Advert")
        End Function

        Public ReadOnly Property _14AdvertURL() As String
            Get
                Return Me("_14AdvertURL")
            End Get
        End Property

        Public Function Is_14AdvertURLNull() As Boolean
            Return IsNull("_14AdvertURL")
        End Function

        ''' <summary>
        ''' Slot 15 is the last slot AddSlots creates, at ordinals 28 and 29. A sixteenth slot would
        ''' need new columns in AddSlots and new properties here. The dialog's random pick would
        ''' also need a wider range, since it covers only 1 to 15.
        ''' </summary>
        Public ReadOnly Property _15Advert() As Byte()
            Get
                Return Me("_15Advert")
            End Get
        End Property

        Public Function Is_15AdvertNull() As Boolean
            Return IsNull("_15Advert")
        End Function

        Public ReadOnly Property _15AdvertURL() As String
            Get
                Return Me("_15AdvertURL")
            End Get
        End Property

        ''' <summary>
        ''' Last member of the class. The 15 slots give 30 properties and 30 null checks, one of
        ''' each per column.
        ''' </summary>
        Public Function Is_15AdvertURLNull() As Boolean
            Return IsNull("_15AdvertURL")
        End Function
    End Class

    ''' <summary>
    ''' Mirror of WBinaryRow for WBinary1, with every name carrying the 1 suffix. The dialog reads
    ''' it through the shared Spec_AdVal, again taking slot n from row index n - 1. Before reading,
    ''' it checks that the table has at least n rows.
    ''' </summary>
    Public Class WBinary1Row
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Same DBNull rule as in WBinaryRow: check Is_01Advert1Null before reading this.
        ''' </summary>
        Public ReadOnly Property _01Advert1() As Byte()
            Get
                Return Me("_01Advert1")
            End Get
        End Property

        Public Function Is_01Advert1Null() As Boolean
            Return IsNull("_01Advert1")
        End Function

        ''' <summary>
        ''' For slot 1 the dialog tests this URL's null check before the image's, the reverse of the
        ''' other slots. Both must be False either way, so the order does not change the result.
        ''' </summary>
        Public ReadOnly Property _01AdvertURL1() As String
            Get
                Return Me("_01AdvertURL1")
            End Get
        End Property

        Public Function Is_01AdvertURL1Null() As Boolean
            Return IsNull("_01AdvertURL1")
        End Function

        Public ReadOnly Property _02Advert1() As Byte()
            Get
                Return Me("_02Advert1")
            End Get
        End Property

        Public Function Is_02Advert1Null() As Boolean
            Return IsNull("_02Advert1")
        End Function

        Public ReadOnly Property _02AdvertURL1() As String
            Get
                Return Me("_02AdvertURL1")
            End Get
        End Property

        Public Function Is_02AdvertURL1Null() As Boolean
            Return IsNull("_02AdvertURL1")
        End Function

        Public ReadOnly Property _03Advert1() As Byte()
            Get
                Return Me("_03Advert1")
            End Get
        End Property

        Public Function Is_03Advert1Null() As Boolean
            Return IsNull("_03Advert1")
        End Function

        Public ReadOnly Property _03AdvertURL1() As String
            Get
                Return Me("_03AdvertURL1")
            End Get
        End Property

        Public Function Is_03AdvertURL1Null() As Boolean
            Return IsNull("_03AdvertURL1")
        End Function

        Public ReadOnly Property _04Advert1() As Byte()
            Get
                Return Me("_04Advert1")
            End Get
        End Property

        Public Function Is_04Advert1Null() As Boolean
            Return IsNull("_04Advert1")
        End Function

        Public ReadOnly Property _04AdvertURL1() As String
            Get
                Return Me("_04AdvertURL1")
            End Get
        End Property

        Public Function Is_04AdvertURL1Null() As Boolean
            Return IsNull("_04AdvertURL1")
        End Function

        Public ReadOnly Property _05Advert1() As Byte()
            Get
                Return Me("_05Advert1")
            End Get
        End Property

        Public Function Is_05Advert1Null() As Boolean
            Return IsNull("_05Advert1")
        End Function

        Public ReadOnly Property _05AdvertURL1() As String
            Get
                Return Me("_05AdvertURL1")
            End Get
        End Property

        Public Function Is_05AdvertURL1Null() As Boolean
            Return IsNull("_05AdvertURL1")
        End Function

        Public ReadOnly Property _06Advert1() As Byte()
            Get
                Return Me("_06Advert1")
            End Get
        End Property

        Public Function Is_06Advert1Null() As Boolean
            Return IsNull("_06Advert1")
        End Function

        Public ReadOnly Property _06AdvertURL1() As String
            Get
                Return Me("_06AdvertURL1")
            End Get
        End Property

        Public Function Is_06AdvertURL1Null() As Boolean
            Return IsNull("_06AdvertURL1")
        End Function

        Public ReadOnly Property _07Advert1() As Byte()
            Get
                Return Me("_07Advert1")
            End Get
        End Property

        Public Function Is_07Advert1Null() As Boolean
            Return IsNull("_07Advert1")
        End Function

        Public ReadOnly Property _07AdvertURL1() As String
            Get
                Return Me("_07AdvertURL1")
            End Get
        End Property

        Public Function Is_07AdvertURL1Null() As Boolean
            Return IsNull("_07AdvertURL1")
        End Function

        Public ReadOnly Property _08Advert1() As Byte()
            Get
                Return Me("_08Advert1")
            End Get
        End Property

        Public Function Is_08Advert1Null() As Boolean
            Return IsNull("_08Advert1")
        End Function

        Public ReadOnly Property _08AdvertURL1() As String
            Get
                Return Me("_08AdvertURL1")
            End Get
        End Property

        Public Function Is_08AdvertURL1Null() As Boolean
            Return IsNull("_08AdvertURL1")
        End Function

        Public ReadOnly Property _09Advert1() As Byte()
            Get
                Return Me("_09Advert1")
            End Get
        End Property

        Public Function Is_09Advert1Null() As Boolean
            Return IsNull("_09Advert1")
        End Function

        Public ReadOnly Property _09AdvertURL1() As String
            Get
                Return Me("_09AdvertURL1")
            End Get
        End Property

        Public Function Is_09AdvertURL1Null() As Boolean
            Return IsNull("_09AdvertURL1")
        End Function

        Public ReadOnly Property _10Advert1() As Byte()
            Get
                Return Me("_10Advert1")
            End Get
        End Property

        Public Function Is_10Advert1Null() As Boolean
            Return IsNull("_10Advert1")
        End Function

        Public ReadOnly Property _10AdvertURL1() As String
            Get
                Return Me("_10AdvertURL1")
            End Get
        End Property

        Public Function Is_10AdvertURL1Null() As Boolean
            Return IsNull("_10AdvertURL1")
        End Function

        Public ReadOnly Property _11Advert1() As Byte()
            Get
                Return Me("_11Advert1")
            End Get
        End Property

        Public Function Is_11Advert1Null() As Boolean
            Return IsNull("_11Advert1")
        End Function

        Public ReadOnly Property _11AdvertURL1() As String
            Get
                Return Me("_11AdvertURL1")
            End Get
        End Property

        Public Function Is_11AdvertURL1Null() As Boolean
            Return IsNull("_11AdvertURL1")
        End Function

        Public ReadOnly Property _12Advert1() As Byte()
            Get
                Return Me("_12Advert1")
            End Get
        End Property

        Public Function Is_12Advert1Null() As Boolean
            Return IsNull("_12Advert1")
        End Function

        Public ReadOnly Property _12AdvertURL1() As String
            Get
                Return Me("_12AdvertURL1")
            End Get
        End Property

        Public Function Is_12AdvertURL1Null() As Boolean
            Return IsNull("_12AdvertURL1")
        End Function

        Public ReadOnly Property _13Advert1() As Byte()
            Get
                Return Me("_13Advert1")
            End Get
        End Property

        Public Function Is_13Advert1Null() As Boolean
            Return IsNull("_13Advert1")
        End Function

        Public ReadOnly Property _13AdvertURL1() As String
            Get
                Return Me("_13AdvertURL1")
            End Get
        End Property

        Public Function Is_13AdvertURL1Null() As Boolean
            Return IsNull("_13AdvertURL1")
        End Function

        Public ReadOnly Property _14Advert1() As Byte()
            Get
                Return Me("_14Advert1")
            End Get
        End Property

        Public Function Is_14Advert1Null() As Boolean
            Return IsNull("_14Advert1")
        End Function

        Public ReadOnly Property _14AdvertURL1() As String
            Get
                Return Me("_14AdvertURL1")
            End Get
        End Property

        Public Function Is_14AdvertURL1Null() As Boolean
            Return IsNull("_14AdvertURL1")
        End Function

        ''' <summary>
        ''' Slot 15 of WBinary1 sits at ordinals 28 and 29, like slot 15 of WBinary; only the suffix
        ''' differs.
        ''' </summary>
        Public ReadOnly Property _15Advert1() As Byte()
            Get
                Return Me("_15Advert1")
            End Get
        End Property

        Public Function Is_15Advert1Null() As Boolean
            Return IsNull("_15Advert1")
        End Function

        Public ReadOnly Property _15AdvertURL1() As String
            Get
                Return Me("_15AdvertURL1")
            End Get
        End Property

        ''' <summary>
        ''' After slot 15 the dialog wraps Spec_AdVal back to 1, so the next change reads _01Advert1
        ''' from row index 0.
        ''' </summary>
        Public Function Is_15AdvertURL1Null() As Boolean
            Return IsNull("_15AdvertURL1")
        End Function
    End Class
End Class
