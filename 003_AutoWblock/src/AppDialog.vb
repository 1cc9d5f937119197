' Exports chosen blocks or layers of the active drawing, each into its own DWG or DXF file in a
' chosen folder. The export type decides which names fill the checklist. Accept walks the checked
' names, builds a separate database for each one and passes it to DwgSave. DwgSave frames the
' drawing's extents in the active viewport, backs up any file of the same name and writes the
' selected format and version. Load restores the export type, folder and format, with first-run
' defaults, and FormClosing stores them again.
Imports ZwSoft.ZwCAD
Imports ZwSoft.ZwCAD.ApplicationServices
Imports ZwSoft.ZwCAD.DatabaseServices
Imports ZwSoft.ZwCAD.EditorInput
Imports ZwSoft.ZwCAD.Geometry
Imports ZwSoft.ZwCAD.Runtime
Imports System.IO

Public Class AppDialog

    ''' <summary>
    ''' Application and section names together form the registry key that GetSetting and SaveSetting
    ''' share.
    ''' </summary>
    Dim AppNam As String = My.Application.Info.AssemblyName
    Dim SecNam As String = "General"

    Private Sub Accept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Accept.Click
        ' File names below are built by plain concatenation, so the folder must end in a
        ' separator.
        If Not FolNam.Text.EndsWith("\") Then FolNam.Text += "\"
        Dim CurItm As Integer = 0
        ' Drops the year prefix, so "2004 DWG" becomes "dwg"; this relies on every format entry
        ' starting with four characters and a space.
        Dim OutFmtTex As String = OutFmt.Text.Substring(5).ToLower
        If ObjLst.CheckedItems.Count > 0 Then
            ' Compared with 17.2 below to decide whether the block's preview icon can be carried
            ' over as a thumbnail.
            Dim AutVer As Double = AppSupport.Version()
            With ZwSoft.ZwCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
                Using Tr As Transaction = .TransactionManager.StartTransaction
                    Select Case ExpTyp.Text
                        Case "Blocks"
                            For Each ItmTex As String In ObjLst.CheckedItems
                                Dim FilNam As String = FolNam.Text & ItmTex & "." & OutFmtTex
                                Dim BlkTbl As BlockTable = .BlockTableId.GetObject(OpenMode.ForRead)
                                Dim BlkTblRec As BlockTableRecord = Tr.GetObject(BlkTbl(ItmTex), OpenMode.ForRead)
                                ' Wblock on a block record returns a new database whose model
                                ' space holds that block's contents; it is disposed once it has
                                ' been saved.
                                Using wb As ZwSoft.ZwCAD.DatabaseServices.Database = .Wblock(BlkTblRec.ObjectId)
                                    wb.Regenmode = True
                                    If AutVer >= 17.2 Then
                                        If BlkTblRec.PreviewIcon IsNot Nothing Then
                                            wb.ThumbnailBitmap = BlkTblRec.PreviewIcon
                                        End If
                                    End If
                                    DwgSave(FilNam, wb)
                                End Using
                                CurItm += 1
                                ' Progress is a percentage of the checked items, for example 1 of
                                ' 3 gives CInt(33.33) = 33.
                                ProBar.Value = CInt(CurItm / ObjLst.CheckedItems.Count * 100)
                                ' Lets the form repaint the progress bar during the loop.
                                System.Windows.Forms.Application.DoEvents()
                            Next
                        Case "Layers"
                            Cursor = Cursors.WaitCursor
                            System.Windows.Forms.Application.DoEvents()
                            Dim DicLyr As New Dictionary(Of String, ObjectIdCollection)
                            ' A single pass over model space groups entity ids by layer name, so
                            ' no checked layer needs its own scan; entities outside model space
                            ' are never exported.
                            Dim BlkRec As BlockTableRecord = Tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(ZwSoft.ZwCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database), OpenMode.ForWrite, False, True)
                            For Each ObjId As ObjectId In BlkRec
                                Dim Ent As Entity = Tr.GetObject(ObjId, OpenMode.ForRead)
                                Dim EntLyr As String = Ent.Layer
                                If DicLyr.ContainsKey(EntLyr) = False Then
                                    DicLyr.Add(EntLyr, New ObjectIdCollection)
                                End If
                                DicLyr.Item(EntLyr).Add(ObjId)
                            Next
                            Cursor = Cursors.Default
                            System.Windows.Forms.Application.DoEvents()
                            For Each CurLyr As String In ObjLst.CheckedItems
                                ' A checked layer with no model-space entities produces no file
                                ' but still advances the progress bar.
                                If DicLyr.ContainsKey(CurLyr) Then
                                    Dim SelIds As ObjectIdCollection = DicLyr.Item(CurLyr)
                                    Dim FilNam As String = FolNam.Text & CurLyr & "." & OutFmtTex
                                    ' A fresh database with default contents; Replace lets cloned
                                    ' records overwrite same-named ones already present, such as
                                    ' layer 0.
                                    Using wb As New ZwSoft.ZwCAD.DatabaseServices.Database(True, True)
                                        Using wt As Transaction = wb.TransactionManager.StartTransaction
                                            wb.Regenmode = True
                                            wb.WblockCloneObjects(SelIds, SymbolUtilityServices.GetBlockModelSpaceId(wb), New ZwSoft.ZwCAD.DatabaseServices.IdMapping, DuplicateRecordCloning.Replace, False)
                                            DwgSave(FilNam, wb)
                                        End Using
                                    End Using
                                End If
                                CurItm += 1
                                ProBar.Value = CInt(CurItm / ObjLst.CheckedItems.Count * 100)
                                System.Windows.Forms.Application.DoEvents()
                            Next
                    End Select
                End Using
            End With
            ' Closing runs FormClosing, which stores the export type, folder and format.
            Close()
        Else
            MsgBox("No Items Selected", vbExclamation, Me.Text)
        End If
    End Sub

    Private Sub DwgSave(ByVal FilNam As String, ByVal DatBas As ZwSoft.ZwCAD.DatabaseServices.Database)
        Using Tr As Transaction = DatBas.TransactionManager.StartTransaction
            ' Only when model space is the current space is the active viewport zoomed to the
            ' drawing extents.
            If DatBas.TileMode = True Then
                DatBas.UpdateExt(True)
                Dim extMax As Point2d = New Point2d(DatBas.Extmax.X, DatBas.Extmax.Y)
                Dim extMin As Point2d = New Point2d(DatBas.Extmin.X, DatBas.Extmin.Y)
                Dim ViwPor As ViewportTable = Tr.GetObject(DatBas.ViewportTableId, OpenMode.ForRead)
                Dim ViwPorTblRec As ViewportTableRecord = Tr.GetObject(ViwPor("*Active"), OpenMode.ForWrite)
                ' Extents (0,0) to (100,50) give centre (50,25), height 55 and width 110, a 10%
                ' margin on each axis.
                ViwPorTblRec.CenterPoint = extMin + (extMax - extMin) / 2.0
                ViwPorTblRec.Height = (extMax.Y - extMin.Y) * 1.1
                ViwPorTblRec.Width = (extMax.X - extMin.X) * 1.1
            End If
            Tr.Commit()
        End Using
        ' An existing file is copied to a .bak beside it, e.g. Door.dwg to Door.bak, after
        ' deleting any older backup.
        If System.IO.File.Exists(FilNam) = True Then
            Dim BakFilNam As String = System.IO.Path.ChangeExtension(FilNam, ".bak")
            System.IO.File.Delete(BakFilNam)
            System.IO.File.Copy(FilNam, BakFilNam)
        End If
        ' The extension chosen in Accept picks DWG or DXF, and the full format text picks the
        ' version; a DWG entry that is not listed falls back to the 2013 format.
        If IO.Path.GetExtension(FilNam).ToUpper = ".DWG" Then
            Select Case OutFmt.Text
                Case "2000 DWG"
                    DatBas.SaveAs(FilNam, DwgVersion.AC1500)
                Case "2004 DWG"
                    DatBas.SaveAs(FilNam, DwgVersion.AC1800)
                Case "2007 DWG"
                    DatBas.SaveAs(FilNam, DwgVersion.AC1021)
                Case "2010 DWG"
                    DatBas.SaveAs(FilNam, DwgVersion.AC1024)
                Case "2013 DWG"
                    DatBas.SaveAs(FilNam, DwgVersion.AC1027)
                Case Else
                    DatBas.SaveAs(FilNam, DwgVersion.AC1027)
            End Select
        Else
            ' DXF is written with 8 decimal places and no thumbnail; format text matching no case
            ' writes nothing.
            Select Case OutFmt.Text
                Case "2000 DXF"
                    DatBas.DxfOut(FilNam, 8, ZcDb.ZcDbDwgVersion.AC1500, False)
                Case "2004 DXF"
                    DatBas.DxfOut(FilNam, 8, ZcDb.ZcDbDwgVersion.AC1800, False)
                Case "2007 DXF"
                    DatBas.DxfOut(FilNam, 8, ZcDb.ZcDbDwgVersion.AC1021, False)
                Case "2010 DXF"
                    DatBas.DxfOut(FilNam, 8, ZcDb.ZcDbDwgVersion.AC1024, False)
                Case "2013 DXF"
                    DatBas.DxfOut(FilNam, 8, ZcDb.ZcDbDwgVersion.AC1027, False)
            End Select
        End If
    End Sub

    Private Sub ExpTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExpTyp.SelectedIndexChanged
        ' The list is rebuilt from scratch, so previous check marks are lost whenever the type
        ' changes.
        ObjLst.Items.Clear()
        Dim Db As ZwSoft.ZwCAD.DatabaseServices.Database = ZwSoft.ZwCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
        Using Tr As Transaction = Db.TransactionManager.StartTransaction
            Select Case ExpTyp.Text
                Case "Blocks"
                    Using BlkTbl As BlockTable = Db.BlockTableId.GetObject(OpenMode.ForRead)
                        For Each BlkTblRecID As ObjectId In BlkTbl
                            Dim BlkTblRec As BlockTableRecord = Tr.GetObject(BlkTblRecID, OpenMode.ForRead)
                            ' External-reference blocks, layout blocks and anonymous blocks (names
                            ' starting with "*") are left off the list.
                            If BlkTblRec.IsDependent = False AndAlso BlkTblRec.IsLayout = False AndAlso BlkTblRec.Name.StartsWith("*") = False Then
                                ObjLst.Items.Add(BlkTblRec.Name)
                            End If
                        Next
                    End Using
                Case "Layers"
                    Using LyrTbl As LayerTable = Db.LayerTableId.GetObject(OpenMode.ForRead)
                        For Each LyrTblRecId As ObjectId In LyrTbl
                            Using LyrTblRec As LayerTableRecord = Tr.GetObject(LyrTblRecId, OpenMode.ForRead)
                                ' Layers that depend on external references are left off the list.
                                If LyrTblRec.IsDependent = False Then
                                    ObjLst.Items.Add(LyrTblRec.Name)
                                End If
                            End Using
                        Next
                    End Using
            End Select
        End Using
    End Sub

    Private Sub FolSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FolSel.Click
        Using FolBro As New System.Windows.Forms.FolderBrowserDialog
            FolBro.Description = "Select Folder"
            FolBro.ShowNewFolderButton = False
            ' Browsing starts at the current folder when one has been entered.
            If FolNam.Text.Length > 0 Then
                FolBro.SelectedPath = FolNam.Text
            End If
            If FolBro.ShowDialog = Windows.Forms.DialogResult.OK Then
                FolNam.Text = FolBro.SelectedPath
            End If
        End Using
    End Sub

    Private Sub AppDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saved on every close, including the close that follows a successful export.
        SaveSetting(AppNam, SecNam, "ExpTyp", ExpTyp.Text)
        SaveSetting(AppNam, SecNam, "FolNam", FolNam.Text)
        SaveSetting(AppNam, SecNam, "OutFmt", OutFmt.Text)
    End Sub

    Private Sub AppDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = My.Application.Info.ProductName & " " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString
        ' Falls back to Blocks, to the drawing's own folder and to 2004 DWG when nothing has been
        ' stored yet.
        ExpTyp.Text = GetSetting(AppNam, SecNam, "ExpTyp", "Blocks")
        Dim DWGPREFIX As String = ZwSoft.ZwCAD.ApplicationServices.Application.GetSystemVariable("DWGPREFIX")
        FolNam.Text = GetSetting(AppNam, SecNam, "FolNam", DWGPREFIX)
        OutFmt.Text = GetSetting(AppNam, SecNam, "OutFmt", "2004 DWG")
    End Sub

    Private Sub AppDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the progress bar six pixels narrower than the status strip as the form resizes.
        ProBar.Width = StaStr.Width - 6
    End Sub

    Private Sub SelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelAll.Click
        ' Checks every entry, so the next Accept exports them all.
        For Item As Integer = 0 To ObjLst.Items.Count - 1
            ObjLst.SetItemChecked(Item, True)
        Next
    End Sub

    Private Sub SelNon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelNon.Click
        ' Unchecks every entry; Accept then only shows the "No Items Selected" message.
        For Item As Integer = 0 To ObjLst.Items.Count - 1
            ObjLst.SetItemChecked(Item, False)
        Next
    End Sub

    Private Sub ShoHlp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShoHlp.Click
        ' For the directory "C:\Tools\App\bin" the last backslash is at position 13, so
        ' Substring(0, 13) keeps "C:\Tools\App\" and the help file is read from
        ' "C:\Tools\App\Help\" followed by the product name and ".htm".
        Dim InsPoi As Integer = InStrRev(My.Application.Info.DirectoryPath, "\")
        Dim HlpPat As String = My.Application.Info.DirectoryPath.Substring(0, InsPoi) & "Help\" & My.Application.Info.ProductName & ".htm"
        System.Diagnostics.Process.Start(HlpPat)
    End Sub

    Private Sub TooDot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TooDot.Click
        ' Opens the web page through the shell's default handler.
        System.Diagnostics.Process.Start("http://www.cadtoolshop.example")
    End Sub

End Class
