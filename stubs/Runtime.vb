' Stand-in for the CAD host's .NET API: Runtime. Only what the plug-ins call.
#If ACAD Then
Namespace Autodesk.AutoCAD.Runtime
#ElseIf BRICS Then
Namespace Teigha.Runtime
#Else
Namespace ZwSoft.ZwCAD.Runtime
#End If

    ' The host calls Initialize when it loads the plug-in and Terminate when it quits.
    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    ' Marks a Shared method as the command that the user types by this name.
    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    Public Class SystemObjects
        Public Shared ReadOnly Property DynamicLinker As New DynamicLinker
    End Class

    Public Class DynamicLinker
        ' The host's own registry key, under HKEY_CURRENT_USER.
        Public ReadOnly Property ProductKey As String = Host.ProductKey
    End Class
End Namespace
