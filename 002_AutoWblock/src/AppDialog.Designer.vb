<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents FrmLyo As System.Windows.Forms.TableLayoutPanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AppDialog))
        Me.FrmLyo = New System.Windows.Forms.TableLayoutPanel()
        Me.ObjFrm = New System.Windows.Forms.GroupBox()
        Me.ObjLst = New System.Windows.Forms.CheckedListBox()
        Me.BtnLyo = New System.Windows.Forms.TableLayoutPanel()
        Me.Accept = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.ShoHlp = New System.Windows.Forms.Button()
        Me.FolFrm = New System.Windows.Forms.GroupBox()
        Me.FolLyo = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolNam = New System.Windows.Forms.TextBox()
        Me.FolSel = New System.Windows.Forms.Button()
        Me.OutFmt = New System.Windows.Forms.ComboBox()
        Me.RepTbr = New System.Windows.Forms.ToolStrip()
        Me.ExpTyp = New System.Windows.Forms.ToolStripComboBox()
        Me.TooDot = New System.Windows.Forms.ToolStripButton()
        Me.SepOne = New System.Windows.Forms.ToolStripSeparator()
        Me.SelAll = New System.Windows.Forms.ToolStripButton()
        Me.SelNon = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ProLbl = New System.Windows.Forms.Label()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.StaStr = New System.Windows.Forms.StatusStrip()
        Me.ProBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.FrmLyo.SuspendLayout
        Me.ObjFrm.SuspendLayout
        Me.BtnLyo.SuspendLayout
        Me.FolFrm.SuspendLayout
        Me.FolLyo.SuspendLayout
        Me.RepTbr.SuspendLayout
        Me.TableLayoutPanel2.SuspendLayout
        Me.StaStr.SuspendLayout
        Me.SuspendLayout
        '
        'FrmLyo
        '
        Me.FrmLyo.ColumnCount = 1
        Me.FrmLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.FrmLyo.Controls.Add(Me.ObjFrm, 0, 0)
        Me.FrmLyo.Controls.Add(Me.BtnLyo, 0, 2)
        Me.FrmLyo.Controls.Add(Me.FolFrm, 0, 1)
        Me.FrmLyo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FrmLyo.Location = New System.Drawing.Point(0, 25)
        Me.FrmLyo.Name = "FrmLyo"
        Me.FrmLyo.RowCount = 3
        Me.FrmLyo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.FrmLyo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.FrmLyo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.FrmLyo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.FrmLyo.Size = New System.Drawing.Size(238, 326)
        Me.FrmLyo.TabIndex = 13
        '
        'ObjFrm
        '
        Me.ObjFrm.Controls.Add(Me.ObjLst)
        Me.ObjFrm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjFrm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ObjFrm.Location = New System.Drawing.Point(6, 6)
        Me.ObjFrm.Margin = New System.Windows.Forms.Padding(6)
        Me.ObjFrm.Name = "ObjFrm"
        Me.ObjFrm.Padding = New System.Windows.Forms.Padding(6)
        Me.ObjFrm.Size = New System.Drawing.Size(226, 186)
        Me.ObjFrm.TabIndex = 0
        Me.ObjFrm.TabStop = false
        Me.ObjFrm.Text = "Output Objects"
        '
        'ObjLst
        '
        Me.ObjLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObjLst.FormattingEnabled = true
        Me.ObjLst.Location = New System.Drawing.Point(6, 19)
        Me.ObjLst.Name = "ObjLst"
        Me.ObjLst.Size = New System.Drawing.Size(214, 154)
        Me.ObjLst.Sorted = true
        Me.ObjLst.TabIndex = 0
        '
        'BtnLyo
        '
        Me.BtnLyo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnLyo.ColumnCount = 3
        Me.BtnLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.BtnLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.BtnLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.BtnLyo.Controls.Add(Me.Accept, 0, 0)
        Me.BtnLyo.Controls.Add(Me.Cancel, 1, 0)
        Me.BtnLyo.Controls.Add(Me.ShoHlp, 2, 0)
        Me.BtnLyo.Location = New System.Drawing.Point(20, 288)
        Me.BtnLyo.Name = "BtnLyo"
        Me.BtnLyo.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.BtnLyo.RowCount = 1
        Me.BtnLyo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.BtnLyo.Size = New System.Drawing.Size(197, 35)
        Me.BtnLyo.TabIndex = 60
        '
        'Accept
        '
        Me.Accept.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Accept.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Accept.Location = New System.Drawing.Point(3, 3)
        Me.Accept.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Accept.Name = "Accept"
        Me.Accept.Size = New System.Drawing.Size(59, 29)
        Me.Accept.TabIndex = 2
        Me.Accept.Text = "OK"
        Me.Accept.UseVisualStyleBackColor = true
        '
        'Cancel
        '
        Me.Cancel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel.Location = New System.Drawing.Point(68, 3)
        Me.Cancel.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(59, 29)
        Me.Cancel.TabIndex = 3
        Me.Cancel.Text = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = true
        '
        'ShoHlp
        '
        Me.ShoHlp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ShoHlp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ShoHlp.Location = New System.Drawing.Point(133, 3)
        Me.ShoHlp.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.ShoHlp.Name = "ShoHlp"
        Me.ShoHlp.Size = New System.Drawing.Size(61, 29)
        Me.ShoHlp.TabIndex = 4
        Me.ShoHlp.Text = "Help ..."
        Me.ShoHlp.UseVisualStyleBackColor = true
        '
        'FolFrm
        '
        Me.FolFrm.AutoSize = true
        Me.FolFrm.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FolFrm.Controls.Add(Me.FolLyo)
        Me.FolFrm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FolFrm.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FolFrm.Location = New System.Drawing.Point(6, 204)
        Me.FolFrm.Margin = New System.Windows.Forms.Padding(6)
        Me.FolFrm.Name = "FolFrm"
        Me.FolFrm.Size = New System.Drawing.Size(226, 75)
        Me.FolFrm.TabIndex = 1
        Me.FolFrm.TabStop = false
        Me.FolFrm.Text = "Output Control"
        '
        'FolLyo
        '
        Me.FolLyo.AutoSize = true
        Me.FolLyo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FolLyo.ColumnCount = 3
        Me.FolLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.FolLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.FolLyo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.FolLyo.Controls.Add(Me.Label3, 0, 1)
        Me.FolLyo.Controls.Add(Me.Label1, 0, 0)
        Me.FolLyo.Controls.Add(Me.FolNam, 1, 0)
        Me.FolLyo.Controls.Add(Me.FolSel, 2, 0)
        Me.FolLyo.Controls.Add(Me.OutFmt, 1, 1)
        Me.FolLyo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FolLyo.Location = New System.Drawing.Point(3, 16)
        Me.FolLyo.Name = "FolLyo"
        Me.FolLyo.RowCount = 2
        Me.FolLyo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.FolLyo.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.FolLyo.Size = New System.Drawing.Size(220, 56)
        Me.FolLyo.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = true
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(3, 36)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Format:"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = true
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(6, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Folder:"
        '
        'FolNam
        '
        Me.FolNam.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.FolNam.Location = New System.Drawing.Point(48, 4)
        Me.FolNam.Name = "FolNam"
        Me.FolNam.Size = New System.Drawing.Size(97, 20)
        Me.FolNam.TabIndex = 0
        '
        'FolSel
        '
        Me.FolSel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.FolSel.AutoSize = true
        Me.FolSel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.FolSel.Location = New System.Drawing.Point(151, 3)
        Me.FolSel.Name = "FolSel"
        Me.FolSel.Size = New System.Drawing.Size(66, 23)
        Me.FolSel.TabIndex = 1
        Me.FolSel.Text = "Select ..."
        Me.FolSel.UseVisualStyleBackColor = true
        '
        'OutFmt
        '
        Me.OutFmt.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.OutFmt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OutFmt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OutFmt.FormattingEnabled = true
        Me.OutFmt.Items.AddRange(New Object() {"2000 DWG", "2000 DXF", "2004 DWG", "2004 DXF", "2007 DWG", "2007 DXF", "2010 DWG", "2010 DXF", "2013 DWG", "2013 DXF"})
        Me.OutFmt.Location = New System.Drawing.Point(48, 32)
        Me.OutFmt.Name = "OutFmt"
        Me.OutFmt.Size = New System.Drawing.Size(97, 21)
        Me.OutFmt.TabIndex = 2
        '
        'RepTbr
        '
        Me.RepTbr.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.RepTbr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpTyp, Me.TooDot, Me.SepOne, Me.SelAll, Me.SelNon})
        Me.RepTbr.Location = New System.Drawing.Point(0, 0)
        Me.RepTbr.Name = "RepTbr"
        Me.RepTbr.Size = New System.Drawing.Size(238, 25)
        Me.RepTbr.TabIndex = 14
        '
        'ExpTyp
        '
        Me.ExpTyp.AutoSize = false
        Me.ExpTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExpTyp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ExpTyp.Items.AddRange(New Object() {"Blocks", "Layers"})
        Me.ExpTyp.Name = "ExpTyp"
        Me.ExpTyp.Size = New System.Drawing.Size(66, 23)
        Me.ExpTyp.ToolTipText = "Object Type to Wblock"
        '
        'TooDot
        '
        Me.TooDot.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TooDot.Image = CType(resources.GetObject("TooDot.Image"),System.Drawing.Image)
        Me.TooDot.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooDot.ImageTransparentColor = System.Drawing.Color.White
        Me.TooDot.Name = "TooDot"
        Me.TooDot.Size = New System.Drawing.Size(67, 22)
        Me.TooDot.Text = "AlreMex"
        Me.TooDot.ToolTipText = "Redefining AutoCAD Productivity"
        '
        'SepOne
        '
        Me.SepOne.Name = "SepOne"
        Me.SepOne.Size = New System.Drawing.Size(6, 25)
        '
        'SelAll
        '
        Me.SelAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SelAll.Image = CType(resources.GetObject("SelAll.Image"),System.Drawing.Image)
        Me.SelAll.ImageTransparentColor = System.Drawing.Color.White
        Me.SelAll.Name = "SelAll"
        Me.SelAll.Size = New System.Drawing.Size(23, 22)
        Me.SelAll.Text = "Select All"
        '
        'SelNon
        '
        Me.SelNon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SelNon.Image = CType(resources.GetObject("SelNon.Image"),System.Drawing.Image)
        Me.SelNon.ImageTransparentColor = System.Drawing.Color.White
        Me.SelNon.Name = "SelNon"
        Me.SelNon.Size = New System.Drawing.Size(23, 22)
        Me.SelNon.Text = "Clear All"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 69!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(134, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 100)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Complete"
        '
        'ProLbl
        '
        Me.ProLbl.BackColor = System.Drawing.SystemColors.Control
        Me.ProLbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProLbl.Location = New System.Drawing.Point(3, 0)
        Me.ProLbl.Name = "ProLbl"
        Me.ProLbl.Size = New System.Drawing.Size(39, 22)
        Me.ProLbl.TabIndex = 11
        Me.ProLbl.Text = "0%"
        Me.ProLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Location = New System.Drawing.Point(0, 0)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(200, 100)
        Me.Frame6.TabIndex = 0
        Me.Frame6.TabStop = false
        '
        'StaStr
        '
        Me.StaStr.AutoSize = false
        Me.StaStr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProBar})
        Me.StaStr.Location = New System.Drawing.Point(0, 351)
        Me.StaStr.Name = "StaStr"
        Me.StaStr.Size = New System.Drawing.Size(238, 15)
        Me.StaStr.SizingGrip = false
        Me.StaStr.TabIndex = 99
        '
        'ProBar
        '
        Me.ProBar.AutoSize = false
        Me.ProBar.Name = "ProBar"
        Me.ProBar.Size = New System.Drawing.Size(100, 9)
        '
        'AppDialog
        '
        Me.AcceptButton = Me.Accept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(238, 366)
        Me.Controls.Add(Me.FrmLyo)
        Me.Controls.Add(Me.StaStr)
        Me.Controls.Add(Me.RepTbr)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(215, 345)
        Me.Name = "AppDialog"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "..."
        Me.FrmLyo.ResumeLayout(false)
        Me.FrmLyo.PerformLayout
        Me.ObjFrm.ResumeLayout(false)
        Me.BtnLyo.ResumeLayout(false)
        Me.FolFrm.ResumeLayout(false)
        Me.FolFrm.PerformLayout
        Me.FolLyo.ResumeLayout(false)
        Me.FolLyo.PerformLayout
        Me.RepTbr.ResumeLayout(false)
        Me.RepTbr.PerformLayout
        Me.TableLayoutPanel2.ResumeLayout(false)
        Me.TableLayoutPanel2.PerformLayout
        Me.StaStr.ResumeLayout(false)
        Me.StaStr.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents BtnLyo As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Accept As System.Windows.Forms.Button
    Public WithEvents Cancel As System.Windows.Forms.Button
    Public WithEvents ShoHlp As System.Windows.Forms.Button
    Friend WithEvents RepTbr As System.Windows.Forms.ToolStrip
    Friend WithEvents ExpTyp As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TooDot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ObjFrm As System.Windows.Forms.GroupBox
    Friend WithEvents FolFrm As System.Windows.Forms.GroupBox
    Friend WithEvents FolLyo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FolNam As System.Windows.Forms.TextBox
    Friend WithEvents FolSel As System.Windows.Forms.Button
    Friend WithEvents SepOne As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelNon As System.Windows.Forms.ToolStripButton
    Friend WithEvents ObjLst As System.Windows.Forms.CheckedListBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents ProLbl As System.Windows.Forms.Label
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OutFmt As System.Windows.Forms.ComboBox
    Friend WithEvents StaStr As System.Windows.Forms.StatusStrip
    Friend WithEvents ProBar As System.Windows.Forms.ToolStripProgressBar
End Class
