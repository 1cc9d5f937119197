' Registers this plug-in for autoloading under the host's current-user registry key the first time
' it loads, then prints how to start it. Initialize runs when the assembly loads and builds the
' key path from ProductKeyFull plus the product name. The AutoWblock command opens AppDialog
' modally.
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Public Class AppCommand
    Implements IExtensionApplication
    Public Sub Initialize() Implements Teigha.Runtime.IExtensionApplication.Initialize

        Dim sProductName As String = My.Application.Info.ProductName
        Dim sDescription As String = My.Application.Info.Description
        Dim sLaunchDir As String = My.Application.Info.DirectoryPath
        Dim sLoaderPath As String = sLaunchDir & "\" & My.Application.Info.AssemblyName & ".dll"
        ' The path is relative to HKEY_CURRENT_USER, as root key, then Applications, then the
        ' product name.
        Dim sAppKey As String = ProductKeyFull() & "\Applications\" & sProductName
        ' Registration happens only when no Description value exists, so existing settings are
        ' never rewritten; GetValue returns Nothing for a missing key or value.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & sAppKey, "Description", Nothing) = Nothing Then
            Dim subKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(sAppKey)
            subKey.SetValue("DESCRIPTION", sDescription, Microsoft.Win32.RegistryValueKind.String)
            subKey.SetValue("LOADER", sLoaderPath, Microsoft.Win32.RegistryValueKind.String)
            subKey.SetValue("LOADCTRLS", 2, Microsoft.Win32.RegistryValueKind.DWord)
            subKey.SetValue("MANAGED", 1, Microsoft.Win32.RegistryValueKind.DWord)
            subKey.Close()

            Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbCr & "*** " & sProductName & " Registered for Autoloading ***" & vbCrLf)
        End If
        Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbCr & "AlreMex Automated Wblock Freeware loaded, type AutoWblock to run." & vbCrLf)

    End Sub

    Public Sub Terminate() Implements Teigha.Runtime.IExtensionApplication.Terminate

    End Sub

    <CommandMethod("AutoWblock")>
    Public Shared Sub AutoWblock()
        ' Using disposes the dialog once it closes.
        Using appDialog As New AppDialog()
            Bricscad.ApplicationServices.Application.ShowModalDialog(appDialog)
        End Using
    End Sub
    Function ProductKeyFull() As String
        Return HostApplicationServices.Current.RegistryProductRootKey
    End Function

End Class
