''' <summary>
''' An example for Cypher.dll: opens a form, then shows Cypher's shared dialog through
''' WDialog_Show and through the dialog's Webware in Confirm, Dialog and Error modes, and prints
''' how each was closed.
''' </summary>
Public Module Program
    Sub Main()
        Dim Window As New Form With {.Text = "Cypher example"}
        AddHandler Window.Shown, Sub()
                                     ShowDialogs()
                                     Window.Close()
                                 End Sub
        Application.Run(Window)
    End Sub

    Sub ShowDialogs()
        Console.WriteLine("WDialog_Show: " & Cypher.Cypher.WDialog_Show(0, "A warning from WDialog_Show.").ToString)
        Dim Dialog As Cypher.dialog = Cypher.Cypher.WDialog
        Console.WriteLine("Confirm_Mode: " & Dialog.Webware("Go on?", "Confirmation", Cypher.dialog.DialogMode.Confirm_Mode).ToString)
        Console.WriteLine("Dialog_Mode: " & Dialog.Webware("Something to tell.", "Dialog", Cypher.dialog.DialogMode.Dialog_Mode).ToString)
        Cypher.dialog.ErrorCD = "#0001"
        Console.WriteLine("Error_Mode: " & Dialog.Webware(Nothing, "Error", Cypher.dialog.DialogMode.Error_Mode).ToString)
    End Sub
End Module
