<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OmPrintPreviewDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OmPrintPreviewDialog))
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.tsbPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tscZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbClose = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewMain = New System.Windows.Forms.PrintPreviewControl()
        Me.ToolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripMain
        '
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPageSetup, Me.tsbPrint, Me.ToolStripSeparator1, Me.tscZoom, Me.ToolStripSeparator2, Me.tsbClose})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripMain.Size = New System.Drawing.Size(363, 25)
        Me.ToolStripMain.TabIndex = 0
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'tsbPageSetup
        '
        Me.tsbPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPageSetup.Image = CType(resources.GetObject("tsbPageSetup.Image"), System.Drawing.Image)
        Me.tsbPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPageSetup.Name = "tsbPageSetup"
        Me.tsbPageSetup.Size = New System.Drawing.Size(63, 22)
        Me.tsbPageSetup.Text = "PageSetup"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(33, 22)
        Me.tsbPrint.Text = "Print"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tscZoom
        '
        Me.tscZoom.Name = "tscZoom"
        Me.tscZoom.Size = New System.Drawing.Size(75, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbClose
        '
        Me.tsbClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbClose.Image = CType(resources.GetObject("tsbClose.Image"), System.Drawing.Image)
        Me.tsbClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbClose.Name = "tsbClose"
        Me.tsbClose.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tsbClose.Size = New System.Drawing.Size(57, 22)
        Me.tsbClose.Text = "Close"
        '
        'PrintPreviewMain
        '
        Me.PrintPreviewMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintPreviewMain.Location = New System.Drawing.Point(0, 25)
        Me.PrintPreviewMain.Name = "PrintPreviewMain"
        Me.PrintPreviewMain.Size = New System.Drawing.Size(363, 248)
        Me.PrintPreviewMain.TabIndex = 1
        '
        'OmPrintPreviewDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 273)
        Me.Controls.Add(Me.PrintPreviewMain)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "OmPrintPreviewDialog"
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintPreviewMain As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents tsbPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tscZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbClose As System.Windows.Forms.ToolStripButton
End Class
