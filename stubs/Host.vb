' Stand-in for the CAD host program: it opens a drawing, loads the plug-in in a fresh AppDomain,
' calls Initialize and runs the commands that the user types.

Namespace CadHost
    Public Module Host
#If ACAD Then
        Public Const ProductKey As String = "Software\CadHost\Acad"
#ElseIf BRICS Then
        Public Const ProductKey As String = "Software\CadHost\Brics"
#Else
        Public Const ProductKey As String = "Software\CadHost\Zw"
#End If
        Public Const Release As String = "17.2s (CadHost)"

        ' mono <host>.exe <drawing> <plug-in dll>
        <STAThread>
        Public Sub Main(args As String())
            Dim domain = Session.CreateDomain()
            Dim run = CType(domain.CreateInstanceAndUnwrap(GetType(Session).Assembly.FullName, GetType(Session).FullName), Session)
            run.Open(args(0))
            run.Load(args(1))
            run.Prompt()
            AppDomain.Unload(domain)
        End Sub
    End Module

    ' One run of the host, inside the plug-in's AppDomain.
    Public Class Session
        Inherits MarshalByRefObject

        Private ReadOnly Applications As New List(Of IExtensionApplication)
        Private ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)

        ' A native host has no managed entry assembly, so the plug-in gets a domain of its own: in
        ' the default domain, My.Application.Info would describe the host.
        Public Shared Function CreateDomain() As AppDomain
            Return AppDomain.CreateDomain("Plug-in", Nothing, AppDomain.CurrentDomain.SetupInformation)
        End Function

        Public Sub Open(drawing As String)
            Application.DocumentManager.MdiActiveDocument = New Document(drawing)
        End Sub

        ' Calls Initialize on each IExtensionApplication and learns each CommandMethod.
        Public Sub Load(plugin As String)
            For Each type In Assembly.LoadFrom(plugin).GetTypes()
                For Each method In type.GetMethods()
                    Dim command = method.GetCustomAttribute(Of CommandMethodAttribute)()
                    If command IsNot Nothing Then Commands(command.GlobalName) = method
                Next
                If GetType(IExtensionApplication).IsAssignableFrom(type) Then
                    Applications.Add(CType(Activator.CreateInstance(type), IExtensionApplication))
                    Applications.Last().Initialize()
                End If
            Next
        End Sub

        ' Runs the command of that name, in any case; False when there is none. Then handles the
        ' pending window messages, as a host's message loop would, so a closed dialog leaves the screen.
        Public Function Run(name As String) As Boolean
            If Not Commands.ContainsKey(name) Then Return False
            Commands(name).Invoke(Nothing, Nothing)
            System.Windows.Forms.Application.DoEvents()
            Return True
        End Function

        ' Reads commands until QUIT or the end of input, then calls Terminate.
        Public Sub Prompt()
            Do
                Console.Write(vbLf & "Command: ")
                Dim name = Console.ReadLine()?.Trim()
                If name Is Nothing OrElse name.ToUpperInvariant() = "QUIT" Then Exit Do
                If name <> "" AndAlso Not Run(name) Then Console.WriteLine("Unknown command """ & name.ToUpperInvariant() & """.")
            Loop
            Applications.ForEach(Sub(application) application.Terminate())
        End Sub
    End Class
End Namespace
