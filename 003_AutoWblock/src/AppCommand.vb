' Registers the AutoWblock command, which shows the export dialog modally, then disposes it.
Imports ZwSoft.ZwCAD.Runtime

Public Class AppCommand

    <CommandMethod("AutoWblock")>
    Public Shared Sub AutoWblock()
        Using appDialog As New AppDialog()
            ZwSoft.ZwCAD.ApplicationServices.Application.ShowModalDialog(appDialog)
        End Using
    End Sub

End Class
