''' <summary>
''' Shared helpers that act on the Main form: they hide its tray icon, show its context menu at
''' fixed points, show its Text in a message box, or call ConfigUtility; each function returns
''' Nothing.
''' </summary>
Friend Class Launcher
    Public Shared Property Launcher_ClockED_Context As Object = Main.ClockED_ContextMenu
    Public Shared Property Launcher_ClockED_Clone As Object = Main
    Public Shared Sub ClockED_Context(ByVal sender As String)
        ' Controls.Owner is Main itself, so (120, 200) is measured in Main's client coordinates.
        Main.ClockED_Notify.Visible = False : Main.ClockED_ContextMenu.Show(Main.Controls.Owner, New Point(120, 200))
    End Sub
    Public Shared Function ClockED_F(ByVal Program As String)
        MsgBox(Main.Text)
        Return Nothing
    End Function
    Public Shared Function ClockED_Config(ByVal Program As String)
        Main.ClockED_Notify.Visible = False : Main.ConfigUtility() : Return Nothing
    End Function
    Public Shared Function Launcher_NDates(ByVal Program As String)
        ' Unlike ClockED_Context, this leaves the tray icon visible and opens the menu higher, at
        ' (120, 19).
        With Main : With NDates : End With : .ClockED_ContextMenu.Show(.Controls.Owner, New Point(120, 19)) : End With
        Return Nothing
    End Function
End Class
