' Lets AutoCAD load this assembly as an extension and exposes one command. When AutoCAD loads it,
' it registers the DLL for demand loading under the current user's product registry key, but only
' if that registration is missing. It then prints a usage hint. The AutoWblock command shows the
' application's dialog modally.
Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Microsoft.Win32

Public Class AppCommand
    Implements IExtensionApplication

    Public Sub New()


    End Sub
    Public Sub Initialize() Implements IExtensionApplication.Initialize
        '#########################################################################################################
        Dim sAppName As String = My.Application.Info.ProductName
        Dim sAppDesc As String = My.Application.Info.Description
        Dim sAppDir As String = My.Application.Info.DirectoryPath
        Dim sAppDLL As String = sAppDir & "\" & My.Application.Info.AssemblyName & ".dll"
        ' The application key sits under the running product's key, giving a path such as
        ' "<product key>\Applications\<product name>".
        Dim sAppKey As String = ProductKeyFull() & "\Applications\" & sAppName

        ' NOTE: HKEY_CURRENT_USER differs from HKEY_LOCAL_MACHINE
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & sAppKey, "Description", Nothing) = Nothing Then

            Dim regKey As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(sAppKey)

            regKey.SetValue("DESCRIPTION", sAppDesc, RegistryValueKind.String)
            regKey.SetValue("LOADER", sAppDLL, RegistryValueKind.String)
            ' In AutoCAD demand loading, LOADCTRLS 2 loads the app at startup, and MANAGED 1 marks
            ' it as a .NET assembly.
            regKey.SetValue("LOADCTRLS", 2, RegistryValueKind.DWord)
            regKey.SetValue("MANAGED", 1, RegistryValueKind.DWord)
            regKey.Close()

            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbCr & "*** " & sAppName & " Registered for Autoloading ***" & vbCrLf)

        End If
        '#########################################################################################################
        Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbCr & "AlreMex Automated Wblock Freeware loaded, type AutoWblock to run." & vbCrLf)

    End Sub

    Public Sub Terminate() Implements IExtensionApplication.Terminate

    End Sub

    <CommandMethod("AutoWblock")> _
    Public Shared Sub AutoWblock()

        ' The Using block disposes the dialog once the modal call returns.
        Using adlg As New AppDialog
            Application.ShowModalDialog(adlg)
        End Using

    End Sub

    Public Function ProductKeyFull() As String
        Return SystemObjects.DynamicLinker.ProductKey
    End Function

End Class
