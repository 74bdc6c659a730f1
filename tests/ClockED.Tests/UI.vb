Imports System.Reflection
Imports System.Threading

''' <summary>
''' Every test's forms live on one UI thread, as the program's do, so the forms' default
''' instances (My.Forms) are the same from test to test.
''' </summary>
Module UI
    Private Host As Control
    ' An assertion that failed inside a dialog's modal loop, thrown again when the work returns.
    Private Pending As Exception

    Sub Run(ByVal Work As Action)
        If Host Is Nothing Then
            Dim Ready As New ManualResetEvent(False)
            Dim UIThread As New Thread(Sub()
                                           Host = New Control
                                           Host.CreateControl()
                                           Ready.Set()
                                           Application.Run()
                                       End Sub)
            UIThread.SetApartmentState(ApartmentState.STA)
            UIThread.IsBackground = True
            UIThread.Start()
            Ready.WaitOne()
        End If
        Dim Failure As Exception = Nothing
        Host.Invoke(Sub()
                        Try
                            Work()
                        Catch ex As Exception
                            Failure = ex
                        End Try
                    End Sub)
        If Failure Is Nothing Then Failure = Pending
        Pending = Nothing
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>Lets the UI thread run its timers for the given time.</summary>
    Sub Wait(ByVal Milliseconds As Integer)
        Dim Until = DateTime.Now.AddMilliseconds(Milliseconds)
        While DateTime.Now < Until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Raises a protected event method such as OnMouseHover on a control.</summary>
    Sub Raise(ByVal Target As Object, ByVal Name As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing,
                                   {Args.GetType()}, Nothing).Invoke(Target, {Args})
    End Sub

    ''' <summary>A click as a person makes it: MouseDown, Click, MouseClick, MouseUp.</summary>
    Sub Click(ByVal Target As Control, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        Dim Args As New MouseEventArgs(Button, 1, 2, 2, 0)
        Raise(Target, "OnMouseDown", Args)
        Raise(Target, "OnClick", EventArgs.Empty)
        Raise(Target, "OnMouseClick", Args)
        Raise(Target, "OnMouseUp", Args)
    End Sub

    ''' <summary>Once an open form that Find picks is shown, Act runs on it.</summary>
    Sub WhenShown(ByVal Find As Func(Of Form, Boolean), ByVal Act As Action(Of Form))
        Dim Watcher As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler Watcher.Tick, Sub()
                                     For Each Open As Form In Application.OpenForms
                                         If Open.Visible AndAlso Find(Open) Then
                                             Watcher.Stop()
                                             Try
                                                 Act(Open)
                                             Catch ex As Exception
                                                 Pending = ex
                                                 Open.Close()
                                             End Try
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        Watcher.Start()
    End Sub

    ''' <summary>
    ''' Answers the next Cypher dialogs, in turn, with OK or Cancel; the function returns each
    ''' dialog's title and text as they were shown.
    ''' </summary>
    Function Answer(ByVal ParamArray Results() As DialogResult) As Func(Of String)
        Dim Shown As New List(Of String)
        Dim Next_ As Action = Nothing
        Next_ = Sub()
                    WhenShown(Function(Open) Open Is Global.Cypher.Cypher.WDialog,
                              Sub(Open)
                                  Dim Dialog = Global.Cypher.Cypher.WDialog
                                  Shown.Add(Dialog.Text & ": " & Dialog.MsgLB.Text)
                                  If Results(Shown.Count - 1) = DialogResult.OK Then Dialog.OK_Button.PerformClick() Else Dialog.Cancel_Button.PerformClick()
                                  If Shown.Count < Results.Length Then Next_()
                              End Sub)
                End Sub
        Next_()
        Return Function() String.Join(" | ", Shown)
    End Function

    ''' <summary>The window in which Mono shows an open context menu.</summary>
    Function MenuWindow(ByVal Context As ContextMenu) As Control
        Return GetType(Menu).GetField("Wnd", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Context)
    End Function

    ''' <summary>
    ''' Where the clock's context menu opens next, relative to the clock, and whether the tray
    ''' icon was hidden then; the menu is closed once shown.
    ''' </summary>
    Function MenuShown(ByVal Strip As ClockED.Main) As Func(Of (Place As Point, TrayHidden As Boolean))
        Dim Shown As (Place As Point, TrayHidden As Boolean)
        Dim Popup As EventHandler = Nothing
        Popup = Sub()
                    RemoveHandler Strip.ClockED_ContextMenu.Popup, Popup
                    Shown.TrayHidden = Not Strip.ClockED_Notify.Visible
                End Sub
        AddHandler Strip.ClockED_ContextMenu.Popup, Popup
        Dim Closer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler Closer.Tick, Sub()
                                    Closer.Stop()
                                    Dim Menu = MenuWindow(Strip.ClockED_ContextMenu)
                                    Shown.Place = Menu.Location - New Size(Strip.Location)
                                    Menu.Hide()
                                End Sub
        Closer.Start()
        Return Function() Shown
    End Function
End Module

''' <summary>Answers the file and colour dialogs that Config opens, as a person would.</summary>
Module Dialogs
    Private Function Find(Of T As Control)(ByVal Parent As Control, ByVal Pick As Func(Of T, Boolean)) As T
        For Each Item As Control In Parent.Controls
            If TypeOf Item Is T AndAlso Pick(Item) Then Return Item
            Dim Inner = Find(Of T)(Item, Pick)
            If Inner IsNot Nothing Then Return Inner
        Next
        Return Nothing
    End Function

    ''' <summary>Picks FileName in the next file dialog.</summary>
    Sub ChooseFile(ByVal FileName As String)
        UI.WhenShown(Function(Open) Find(Of Label)(Open, Function(Item) Item.Text = "File name:") IsNot Nothing,
                     Sub(Open)
                         UI.Wait(700)
                         Find(Of ComboBox)(Open, Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                         Find(Of Button)(Open, Function(Item) Item.Text.Replace("&", "") = "Open").PerformClick()
                     End Sub)
    End Sub

    ''' <summary>Picks Colour in the next colour dialog.</summary>
    Sub ChooseColour(ByVal Dialog As ColorDialog, ByVal Colour As Color)
        UI.WhenShown(Function(Open) Open.Text = "Color",
                     Sub(Open)
                         Dialog.Color = Colour
                         Find(Of Button)(Open, Function(Item) Item.Text = "OK").PerformClick()
                     End Sub)
    End Sub
End Module
