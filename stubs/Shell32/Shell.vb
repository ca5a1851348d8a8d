' Stand-in for the Windows shell (COM Shell32.Shell), which OdbcDialog's "New" asks to open the
' ODBC administrator. There is no control panel here: each item asked for is told on the
' standard error, so the button runs to its end.

Public Class Shell

    Public Sub ControlPanelItem(ByVal strItem As String)
        Console.Error.WriteLine("Shell32 stand-in: control panel item " & strItem)
    End Sub

End Class
