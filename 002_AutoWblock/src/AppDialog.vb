' Writes the checked blocks or layers of the active drawing to separate drawing files in a chosen
' folder and format. Choosing an export type fills the checked list from the block or layer table.
' Accepting walks the checked names and builds a new database for each one: a wblock of the block,
' or a clone of that layer's model-space entities. Each database goes to DwgSave, which frames the
' view, keeps a .bak of any existing file and saves as DWG or DXF. Folder, type and format are
' read from user settings on load and written back on close.
Imports Bricscad.ApplicationServices.Application
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Public Class AppDialog
   ''' <summary>
   ''' Application and section keys shared by GetSetting and SaveSetting, so load and close use the
   ''' same stored entries.
   ''' </summary>
   Dim AppNam As String = My.Application.Info.AssemblyName
   Dim SecNam As String = "General"
   Private Sub Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Accept.Click
      ' A trailing backslash lets output paths be built by plain concatenation with the item name.
      If Not FolNam.Text.EndsWith("\") Then FolNam.Text &= "\"
      ' Drops the first five characters of the format text, so "2004 DWG" gives "dwg" and "2013
      ' DXF" gives "dxf". That extension later decides which branch DwgSave takes.
      Dim ExpCnt As Integer = 0, ExpTxt As String = OutFmt.Text.Substring(5).ToLower
      If ObjLst.CheckedItems.Count > 0 Then
         ' The version is used only to decide whether a block's preview icon is copied as the
         ' thumbnail, at 17.2 and above.
         Dim AcaVer As Double = AppSupport.Version()
         Dim AcaDbs As Database = DocumentManager.MdiActiveDocument.Database
         Using AcaTrn As Transaction = AcaDbs.TransactionManager.StartTransaction
            Select Case ExpTyp.Text
               Case "Blocks"
                  For Each ObjNam As String In ObjLst.CheckedItems
                     Dim DwgFil As String = FolNam.Text & ObjNam & "." & ExpTxt
                     Dim BlkTbl As BlockTable = AcaDbs.BlockTableId.GetObject(OpenMode.ForRead), BlkRec As BlockTableRecord = AcaTrn.GetObject(BlkTbl.Item(ObjNam), OpenMode.ForRead)
                     ' Wblock of the block record gives a standalone database whose model space
                     ' holds the block's contents. Using disposes it once it is saved.
                     Using NewDbs As Database = AcaDbs.Wblock(BlkRec.ObjectId)
                        NewDbs.Regenmode = True
                        If AcaVer >= 17.2 AndAlso BlkRec.PreviewIcon IsNot Nothing Then NewDbs.ThumbnailBitmap = BlkRec.PreviewIcon
                        DwgSave(DwgFil, NewDbs)
                     End Using
                     ' Progress is a percentage of the checked items, so 3 done of 12 gives 25.
                     ExpCnt += 1 : ProBar.Value = CInt(ExpCnt / ObjLst.CheckedItems.Count * 100)
                     ' Lets the form repaint the progress bar between exports.
                     Application.DoEvents()
                  Next ' ObjNam
               Case "Layers"
                  Cursor = Cursors.WaitCursor : Application.DoEvents()
                  ' Model space is scanned once and its entity ids are grouped by layer name, so
                  ' each checked layer then needs only a dictionary lookup.
                  Dim LyrDic As New Dictionary(Of String, ObjectIdCollection) : Dim BlkRec As BlockTableRecord = AcaTrn.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(AcaDbs), OpenMode.ForWrite, False, True)
                  For Each BlkObjId As ObjectId In BlkRec ' Loop through model space and fill dictionary
                     Dim CurEnt As Entity = AcaTrn.GetObject(BlkObjId, OpenMode.ForRead) : Dim EntLyr As String = CurEnt.Layer
                     ' The first entity seen on a layer creates that layer's id collection.
                     If Not LyrDic.ContainsKey(EntLyr) Then LyrDic.Add(EntLyr, New ObjectIdCollection)
                     LyrDic.Item(EntLyr).Add(BlkObjId)
                  Next
                  Cursor = Cursors.Default : Application.DoEvents()
                  For Each LyrNam As String In ObjLst.CheckedItems
                     ' A layer with no model-space entities produces no file but still counts
                     ' towards progress.
                     If LyrDic.ContainsKey(LyrNam) Then
                        Dim ObjIdCol As ObjectIdCollection = LyrDic.Item(LyrNam), DwgFil As String = FolNam.Text & LyrNam & "." & ExpTxt
                        ' Database(True, True) builds a default empty drawing with no document,
                        ' ready to receive the clones.
                        Using NewDbs As New Database(True, True), NewTrn As Transaction = NewDbs.TransactionManager.StartTransaction
                           NewDbs.Regenmode = True
                           ' Copies the layer's entities into the new model space. Replace
                           ' overwrites same-named symbol records, such as layers or styles, in
                           ' the new database.
                           NewDbs.WblockCloneObjects(ObjIdCol, SymbolUtilityServices.GetBlockModelSpaceId(NewDbs), New IdMapping, DuplicateRecordCloning.Replace, False)
                           DwgSave(DwgFil, NewDbs)
                        End Using
                     End If
                     ExpCnt += 1 : ProBar.Value = CInt(ExpCnt / ObjLst.CheckedItems.Count * 100)
                     Application.DoEvents()
                  Next ' LyrNam
            End Select
         End Using
         ' Closing raises FormClosing, which saves the settings.
         Me.Close()
      Else : MsgBox("No Items Selected", MsgBoxStyle.Exclamation, Me.Text)
      End If
   End Sub

   ''' <summary>
   ''' In tiled model space, first frames the active viewport on the drawing extents. Then it backs
   ''' up any existing file and saves according to OutFmt.
   ''' </summary>
   Private Sub DwgSave(ByVal FilNam As String, ByVal DatBas As Database)
      Using Transaction As Transaction = DatBas.TransactionManager.StartTransaction
         If DatBas.TileMode Then
            ' UpdateExt(True) recomputes Extmin and Extmax from the entities so the framing
            ' matches the current content.
            DatBas.UpdateExt(True)
            Dim ViewTable As ViewportTable = Transaction.GetObject(DatBas.ViewportTableId, OpenMode.ForRead),
            VewPort As ViewportTableRecord = Transaction.GetObject(ViewTable("*Active"), OpenMode.ForWrite),
            TopRgt As New Point2d(DatBas.Extmax.X, DatBas.Extmax.Y),
            BotLft As New Point2d(DatBas.Extmin.X, DatBas.Extmin.Y)
            ' The centre is the midpoint of the extents, and height and width get a 10% margin.
            ' Extents from (0,0) to (100,50) give centre (50,25), height 55 and width 110.
            VewPort.CenterPoint = BotLft + ((TopRgt - BotLft) / 2)
            VewPort.Height = (TopRgt.Y - BotLft.Y) * 1.1
            VewPort.Width = (TopRgt.X - BotLft.X) * 1.1
         End If
         Transaction.Commit()
      End Using
      ' An existing file is copied to a .bak of the same name, replacing any older .bak;
      ' File.Delete does nothing when that .bak is absent.
      If System.IO.File.Exists(FilNam) Then
         Dim BakFil As String = System.IO.Path.ChangeExtension(FilNam, ".bak")
         System.IO.File.Delete(BakFil) : System.IO.File.Copy(FilNam, BakFil)
      End If
      ' The extension came from the format text, so "DWG" entries land here. Any unmatched text
      ' falls back to the 2013 version.
      If System.IO.Path.GetExtension(FilNam).ToUpper = ".DWG" Then ' Save Format
         Select Case OutFmt.Text
            Case "2000 DWG" : DatBas.SaveAs(FilNam, DwgVersion.AC1015) ' AutoCAD 2000
            Case "2004 DWG" : DatBas.SaveAs(FilNam, DwgVersion.AC1018) ' AutoCAD 2004
            Case "2007 DWG" : DatBas.SaveAs(FilNam, DwgVersion.AC1021) ' AutoCAD 2007
            Case "2010 DWG" : DatBas.SaveAs(FilNam, DwgVersion.AC1024) ' AutoCAD 2010
            Case "2013 DWG" : DatBas.SaveAs(FilNam, DwgVersion.AC1027) ' AutoCAD 2013
            Case Else : DatBas.SaveAs(FilNam, DwgVersion.AC1027)
         End Select
      Else
         ' DXF output uses 8 decimal places. A format text not listed here writes nothing.
         Select Case OutFmt.Text
            Case "2000 DXF" : DatBas.DxfOut(FilNam, 8, DwgVersion.AC1015)
            Case "2004 DXF" : DatBas.DxfOut(FilNam, 8, DwgVersion.AC1018)
            Case "2007 DXF" : DatBas.DxfOut(FilNam, 8, DwgVersion.AC1021)
            Case "2010 DXF" : DatBas.DxfOut(FilNam, 8, DwgVersion.AC1024)
            Case "2013 DXF" : DatBas.DxfOut(FilNam, 8, DwgVersion.AC1027)
         End Select
      End If
   End Sub

   Private Sub ExpTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpTyp.SelectedIndexChanged
      ' The list is rebuilt on every type change, so earlier checks are lost.
      ObjLst.Items.Clear()
      Dim AcaDbs As Database = DocumentManager.MdiActiveDocument.Database
      Using AcaTrn As Transaction = AcaDbs.TransactionManager.StartTransaction
         Select Case ExpTyp.Text
            Case "Blocks"
               Using BlkTbl As BlockTable = AcaDbs.BlockTableId.GetObject(OpenMode.ForRead)
                  For Each BlkObjId As ObjectId In BlkTbl
                     Dim BlkRec As BlockTableRecord = AcaTrn.GetObject(BlkObjId, OpenMode.ForRead)
                     ' Leaves out xref-dependent blocks, layout blocks and names beginning with an
                     ' asterisk.
                     If Not BlkRec.IsDependent AndAlso Not BlkRec.IsLayout AndAlso Not BlkRec.Name.StartsWith("*") Then
                        ObjLst.Items.Add(BlkRec.Name)
                     End If
                  Next
               End Using
            Case "Layers"
               Using LyrTbl As LayerTable = AcaDbs.LayerTableId.GetObject(OpenMode.ForRead)
                  For Each LyrTblRecId As ObjectId In LyrTbl
                     Using LyrTblRec As LayerTableRecord = AcaTrn.GetObject(LyrTblRecId, OpenMode.ForRead)
                        ' Only xref-dependent layers are left out, so layers holding no
                        ' model-space entities are still listed.
                        If Not LyrTblRec.IsDependent Then ObjLst.Items.Add(LyrTblRec.Name)
                     End Using
                  Next
               End Using
         End Select
      End Using
   End Sub

   ' Folder Select Logic
   Private Sub FolSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolSel.Click
      Using ShoDlg As New System.Windows.Forms.FolderBrowserDialog
         ShoDlg.Description = "Select Folder" : ShoDlg.ShowNewFolderButton = False
         ' Starts browsing at the current folder when one is set.
         If FolNam.Text.Length > 0 Then ShoDlg.SelectedPath = FolNam.Text
         If ShoDlg.ShowDialog = Windows.Forms.DialogResult.OK Then FolNam.Text = ShoDlg.SelectedPath
      End Using
   End Sub

   ' Form closing.
   Private Sub AppDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      ' Save User Settings
      SaveSetting(AppNam, SecNam, "ExpTyp", ExpTyp.Text)
      SaveSetting(AppNam, SecNam, "FolNam", FolNam.Text)
      SaveSetting(AppNam, SecNam, "OutFmt", OutFmt.Text)
   End Sub

   ' Form has been loaded.
   Private Sub AppDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
      ' The title shows the product name with its major.minor version.
      Me.Text = My.Application.Info.ProductName & " " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString
      ExpTyp.Text = GetSetting(AppNam, SecNam, "ExpTyp", "Blocks")
      ' The active drawing's folder is the default output folder when no folder has been saved.
      Dim AcaPth As String = GetSystemVariable("DWGPREFIX")
      FolNam.Text = GetSetting(AppNam, SecNam, "FolNam", AcaPth) : OutFmt.Text = GetSetting(AppNam, SecNam, "OutFmt", "2004 DWG")
   End Sub

   ' Form being resized.
   Private Sub AppDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
      ' Keeps the progress bar 6 pixels narrower than the status strip as the form resizes.
      ProBar.Width = StaStr.Width - 6
   End Sub

   ' Click Select All
   Private Sub SelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelAll.Click
      ' Checks every item; SelNon does the same to uncheck them all.
      For ListBoxCount As Integer = 0 To ObjLst.Items.Count - 1
         ObjLst.SetItemChecked(ListBoxCount, True)
      Next
   End Sub

   ' Click Clear All
   Private Sub SelNon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelNon.Click
      For ListBoxCount As Integer = 0 To ObjLst.Items.Count - 1
         ObjLst.SetItemChecked(ListBoxCount, False)
      Next
   End Sub

   ' Click the Show Help Button.
   Private Sub ShoHlp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShoHlp.Click
      Dim AcaDir As String = My.Application.Info.DirectoryPath
      ' Cuts the assembly folder back to its parent while keeping the trailing backslash, so
      ' C:\App\Bin gives C:\App\ and help is read from its Help folder.
      Dim AcaPth As String = AcaDir.Substring(0, InStrRev(AcaDir, "\"))
      Dim HlpFil As String = AcaPth & "Help\" & My.Application.Info.ProductName & ".htm"
      Process.Start(HlpFil)
   End Sub

   ' Click the AlreMex button on the Dialog Toolbar.
   Private Sub TooDot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TooDot.Click
      Process.Start("http://www.alremex.com")
   End Sub
End Class
