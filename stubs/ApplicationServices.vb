' Stand-in for the CAD host's .NET API: ApplicationServices and EditorInput. Only what the
' plug-ins call.
#If ACAD Then
Namespace Autodesk.AutoCAD.ApplicationServices
#ElseIf BRICS Then
Namespace Bricscad.ApplicationServices
#Else
Namespace ZwSoft.ZwCAD.ApplicationServices
#End If

    Public Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection

        ' DWGPREFIX is the active drawing's folder, ending in a separator; ACADVER the host's release.
        Public Shared Function GetSystemVariable(name As String) As Object
            Select Case name.ToUpperInvariant()
                Case "DWGPREFIX" : Return Path.GetDirectoryName(DocumentManager.MdiActiveDocument.Name) & Path.DirectorySeparatorChar
                Case "ACADVER" : Return Host.Release
            End Select
            Return Nothing
        End Function

        Public Shared Function ShowModalDialog(formToShow As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult
            Return formToShow.ShowDialog()
        End Function
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document
    End Class

    ' A drawing opened from its file.
    Public Class Document
        Public ReadOnly Property Name As String
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As New Editor

        Friend Sub New(fileName As String)
            Name = Path.GetFullPath(fileName)
            Database = Database.Read(Name)
        End Sub
    End Class
End Namespace

#If ACAD Then
Namespace Autodesk.AutoCAD.EditorInput
#ElseIf BRICS Then
Namespace Bricscad.EditorInput
#Else
Namespace ZwSoft.ZwCAD.EditorInput
#End If

    ' The command line: here, standard output.
    Public Class Editor
        Public Sub WriteMessage(message As String)
            Console.Write(message)
        End Sub
    End Class
End Namespace
