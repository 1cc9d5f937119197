' The jobs of one part, run through the stand-in host the way a user runs them: each test starts
' a fresh plug-in domain, opens a drawing, loads the part and types AutoWblock.
Public Class AutoWblockTests
    ''' <summary>
    ''' Door has an ICON and Window none, *U1 is anonymous and Xref|Chair and Xref|Walls are
    ''' xref-dependent; model space holds a Walls line, a circle on layer 0 and an Xref|Walls line,
    ''' so each listing and export below can show what is kept and what is dropped.
    ''' </summary>
    Private Const Drawing As String =
        "LAYER Walls" & vbLf & "LAYER Empty" & vbLf & "LAYER Xref|Walls" & vbLf &
        "BLOCK Door ICON" & vbLf & "LINE Walls 0 0 100 50" & vbLf & "END" & vbLf &
        "BLOCK Window" & vbLf & "CIRCLE 0 0 0 10 0" & vbLf & "END" & vbLf &
        "BLOCK *U1" & vbLf & "END" & vbLf & "BLOCK Xref|Chair" & vbLf & "END" & vbLf &
        "LINE Walls 0 0 10 10" & vbLf & "CIRCLE 0 5 5 6 5" & vbLf & "LINE Xref|Walls 0 0 90 90" & vbLf
#If PART003 Then
    ''' <summary>
    ''' Under PART003 the 2004 DWG and 2000 DXF outputs are expected to start with these other
    ''' header lines, while the 2013 DXF header below stays the same.
    ''' </summary>
    Private Const Dwg2004 As String = "DWG AC1800", Dxf2000 As String = "DXF AC1500 8"
#Else
    Private Const Dwg2004 As String = "DWG AC1018", Dxf2000 As String = "DXF AC1015 8"
#End If
    Private Const Dxf2013 As String = "DXF AC1027 8"

    ''' <summary>
    ''' Start sets these fields and the helpers read them; each test runs in a domain of its own, so
    ''' no test sees another's values.
    ''' </summary>
    Private Shared Host As Session, Folder As String, Output As StringWriter

    ' Runs the test again inside a fresh plug-in domain; False when it already runs there.
    Private Shared Function Hosted(test As CrossAppDomainDelegate) As Boolean
        ' Inside the domain that CreateDomain makes, the test method is entered a second time,
        ' sees this name and runs its body instead of creating another domain.
        If AppDomain.CurrentDomain.FriendlyName = "Plug-in" Then Return False
        Dim domain = Session.CreateDomain()
        Try
            domain.SetData("test", test)
            ' DoCallBack runs RunTest inside the new domain, and RunTest finds the test through
            ' the "test" data slot set just above.
            domain.DoCallBack(AddressOf RunTest)
            ' The failure text is raised again in the runner's domain, so the fact fails and its
            ' message carries the inner stack trace.
            If domain.GetData("failure") IsNot Nothing Then Throw New Sdk.XunitException(CStr(domain.GetData("failure")))
        Finally
            ' Unloading in Finally drops the loaded AutoWblock.dll even when the test fails, so
            ' the next test loads a fresh copy.
            AppDomain.Unload(domain)
        End Try
        Return True
    End Function

    ' xunit's exceptions can't leave the plug-in domain, so a failure goes back as text.
    Private Shared Sub RunTest()
        Try
            CType(AppDomain.CurrentDomain.GetData("test"), CrossAppDomainDelegate)()
        Catch ex As Exception
            ' ToString keeps the exception's type, message and stack trace in the text handed
            ' back.
            AppDomain.CurrentDomain.SetData("failure", ex.ToString())
        End Try
    End Sub

    ' Clears the saved settings, opens the test drawing in a folder of its own and loads the part,
    ' as the host does.
    Private Shared Sub Start()
        ' Passing False means no error when the key doesn't exist; clearing it makes the dialog
        ' start from its defaults.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\AutoWblock", False)
        ' A new folder per test keeps files such as Door.bak from earlier runs out of later
        ' checks.
        Folder = Path.Combine(Path.GetTempPath(), "AutoWblockTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, "Test.dwg"), Drawing)
        Output = New StringWriter
        ' Console output is captured so the plug-in's load messages can be asserted.
        Console.SetOut(Output)
        Host = New Session
        Host.Open(Path.Combine(Folder, "Test.dwg"))
        Host.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AutoWblock.dll"))
    End Sub

    ' Types AutoWblock and hands the dialog to the action once it shows; then closes it.
    Private Shared Sub Dialog(action As Action(Of Form))
        Dim failure As Exception = Nothing, done As Boolean = False
        Dim idle As EventHandler =
            Sub()
                ' The first visible form is taken to be the AutoWblock dialog.
                Dim form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible)
                ' Idle fires again and again, also after the form closes, so done limits the
                ' action to a single run.
                If done OrElse form Is Nothing Then Return
                done = True
                Try
                    action(form)
                Catch ex As Exception
                    ' The exception is kept rather than thrown inside the Idle handler and is
                    ' raised again after Run returns.
                    failure = ex
                End Try
                ' An action that clicks Accept may already have closed the form, hence the
                ' IsDisposed check.
                If Not form.IsDisposed Then form.Close()
            End Sub
        AddHandler Application.Idle, idle
        Try
            Assert.True(Host.Run("autowblock"))
        Finally
            ' Removing the handler stops this action from running again when a later Dialog call
            ' in the same test opens the form.
            RemoveHandler Application.Idle, idle
        End Try
        ' Capture and Throw keep the original stack trace of the failure.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        ' If done is still False, no visible form appeared while the command ran.
        Assert.True(done)
    End Sub

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Single throws unless exactly one control with this name exists anywhere in the form,
        ' nested controls included.
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Tool(form As Form, name As String) As ToolStripItem
        Return Find(Of ToolStrip)(form, "RepTbr").Items(name)
    End Function

    Private Shared Function Listed(form As Form) As String()
        Return Find(Of CheckedListBox)(form, "ObjLst").Items.Cast(Of String)().ToArray()
    End Function

    ' Sets the folder and format, checks the named items and clicks OK.
    Private Shared Sub Export(form As Form, format As String, ParamArray names As String())
        Find(Of TextBox)(form, "FolNam").Text = Folder
        Find(Of ComboBox)(form, "OutFmt").Text = format
        Dim list = Find(Of CheckedListBox)(form, "ObjLst")
        For Each name In names
            ' IndexOf gives -1 for a name that isn't listed, and SetItemChecked then throws,
            ' failing the test.
            list.SetItemChecked(list.Items.IndexOf(name), True)
        Next
        Find(Of Button)(form, "Accept").PerformClick()
    End Sub

    Private Shared Function Written(name As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, name))
    End Function

#If Not PART003 Then
    <Fact>
    Public Shared Sub InitializeRegistersAndSaysLoaded()
        If Hosted(AddressOf InitializeRegistersAndSaysLoaded) Then Return
        ' The key is deleted first, so the registration message has to come from this load.
        Dim key As String = ProductKey & "\Applications\AutoWblock"
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key, False)
        Start()
        Assert.Contains("*** AutoWblock Registered for Autoloading ***", Output.ToString())
        Assert.Contains("AlreMex Automated Wblock Freeware loaded, type AutoWblock to run.", Output.ToString())
        Using values = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key)
            Assert.Equal("AlreMex Automated Wblock Freeware", values.GetValue("DESCRIPTION"))
            Assert.EndsWith("AutoWblock.dll", CStr(values.GetValue("LOADER")))
            Assert.Equal(2, values.GetValue("LOADCTRLS"))
            Assert.Equal(1, values.GetValue("MANAGED"))
        End Using
    End Sub
#End If

    <Fact>
    Public Shared Sub CommandOpensDialogListingNamedBlocks()
        If Hosted(AddressOf CommandOpensDialogListingNamedBlocks) Then Return
        Start()
        Dialog(Sub(form)
                   Assert.Equal("AutoWblock 1.0", form.Text)
                   ' Only the two named blocks appear; the anonymous *U1 and the xref-dependent
                   ' Xref|Chair are left out.
                   Assert.Equal({"Door", "Window"}, Listed(form))
               End Sub)
    End Sub

    <Fact>
    Public Shared Sub LayersListsLayersButXrefOnes()
        If Hosted(AddressOf LayersListsLayersButXrefOnes) Then Return
        Start()
        Dialog(Sub(form)
                   CType(Tool(form, "ExpTyp"), ToolStripComboBox).Text = "Layers"
                   ' Layer 0 is listed although the drawing text declares no such layer, and
                   ' Xref|Walls is left out.
                   Assert.Equal({"0", "Empty", "Walls"}, Listed(form))
               End Sub)
    End Sub

    <Fact>
    Public Shared Sub SelectAllAndClearAll()
        If Hosted(AddressOf SelectAllAndClearAll) Then Return
        Start()
        Dialog(Sub(form)
                   Dim list = Find(Of CheckedListBox)(form, "ObjLst")
                   Tool(form, "SelAll").PerformClick()
                   ' Two is the whole list, Door and Window.
                   Assert.Equal(2, list.CheckedItems.Count)
                   Tool(form, "SelNon").PerformClick()
                   Assert.Equal(0, list.CheckedItems.Count)
               End Sub)
    End Sub

    ' Door (with an icon) gets a thumbnail and Window none; the old Door file becomes Door.bak.
    <Fact>
    Public Shared Sub OkWritesEachCheckedBlockZoomedToExtents()
        If Hosted(AddressOf OkWritesEachCheckedBlockZoomedToExtents) Then Return
        Start()
        File.WriteAllText(Path.Combine(Folder, "Door.dwg"), "old")
        Dialog(Sub(form) Export(form, "2004 DWG", "Door", "Window"))
        Assert.Equal({Dwg2004, "VIEW 50 25 55 110", "THUMBNAIL", "LAYER 0", "LAYER Walls", "LINE Walls 0 0 100 50"}, Written("Door.dwg"))
        Assert.Equal({Dwg2004, "VIEW 5 0 0 11", "LAYER 0", "CIRCLE 0 0 0 10 0"}, Written("Window.dwg"))
        ' The existing Door.dwg keeps its content as Door.bak.
        Assert.Equal({"old"}, Written("Door.bak"))
        ' The 2013 DXF format switches the file's extension to .dxf.
        Dialog(Sub(form) Export(form, "2013 DXF", "Window"))
        Assert.Equal(Dxf2013, Written("Window.dxf")(0))
    End Sub

    <Fact>
    Public Shared Sub OkWritesEachCheckedLayerAloneAndNothingForAnEmptyOne()
        If Hosted(AddressOf OkWritesEachCheckedLayerAloneAndNothingForAnEmptyOne) Then Return
        Start()
        Dialog(Sub(form)
                   CType(Tool(form, "ExpTyp"), ToolStripComboBox).Text = "Layers"
                   Export(form, "2000 DXF", "Walls", "Empty")
               End Sub)
        ' Only the Walls line is written: the extents 0,0 to 10,10 give VIEW 5 5 11 11, and the
        ' layer-0 circle and the xref line stay out.
        Assert.Equal({Dxf2000, "VIEW 5 5 11 11", "LAYER 0", "LAYER Walls", "LINE Walls 0 0 10 10"}, Written("Walls.dxf"))
        ' Empty holds no entities, so no file is written for it.
        Assert.False(File.Exists(Path.Combine(Folder, "Empty.dxf")))
    End Sub

    ' With nothing saved, the folder is the drawing's own and the format 2004 DWG.
    <Fact>
    Public Shared Sub ClosingSavesFolderAndFormatForTheNextOpening()
        If Hosted(AddressOf ClosingSavesFolderAndFormatForTheNextOpening) Then Return
        Start()
        Dialog(Sub(form)
                   ' The default folder ends with a directory separator.
                   Assert.Equal(Folder & Path.DirectorySeparatorChar, Find(Of TextBox)(form, "FolNam").Text)
                   Assert.Equal("2004 DWG", Find(Of ComboBox)(form, "OutFmt").Text)
                   Find(Of TextBox)(form, "FolNam").Text = Folder
                   Find(Of ComboBox)(form, "OutFmt").Text = "2010 DXF"
               End Sub)
        Dialog(Sub(form)
                   ' The saved folder comes back exactly as typed, with no separator added.
                   Assert.Equal(Folder, Find(Of TextBox)(form, "FolNam").Text)
                   Assert.Equal("2010 DXF", Find(Of ComboBox)(form, "OutFmt").Text)
               End Sub)
    End Sub
End Class
