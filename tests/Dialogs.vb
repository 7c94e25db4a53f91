Imports System.Reflection

' Clicks a button of the form under test and closes each modal dialog that the click opens
' through the dialog's accept button, as a user pressing OK would, so that no test hangs.
Module Dialogs

    ' Returns the messages of the dialogs closed, in order (a message box's text, else the title).
    Public Function ClickAndClose(ByVal Target As Button) As List(Of String)
        Dim Shown As New List(Of String)
        Using Closer As New Timer With {.Interval = 200}
            AddHandler Closer.Tick,
                Sub()
                    For Each Dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If Dialog.Modal Then
                            Dim Message = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            Shown.Add(If(Message Is Nothing, Dialog.Text, CStr(Message.GetValue(Dialog))))
                            Dialog.AcceptButton.PerformClick()
                        End If
                    Next
                End Sub
            Closer.Start()
            Target.PerformClick()
        End Using
        Return Shown
    End Function
End Module
