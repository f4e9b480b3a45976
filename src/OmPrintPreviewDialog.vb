' Print preview dialog that adds a page-number spinner and a zoom list to the toolbar, and offers
' page setup and printing. Assigning Document binds the PrintDocument to both the preview and
' InternalDoc, so its BeginPrint, PrintPage and EndPrint events are handled here. Each run of
' those events, whether the preview builds pages or a real print, counts pages and then sets the
' spinner's maximum to that count. The spinner's 1-based value drives the preview's zero-based
' start page.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Public Class OmPrintPreviewDialog
    Sub New()
        InitializeComponent()
    End Sub
    Private UpDnPage As New NumericUpDown()
    Private WithEvents tempCount As New PrintDocument
#Region "カスタムイベントハンドラ"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whatever document the Document
    ''' setter assigns.
    ''' </summary>
    Private WithEvents InternalDoc As PrintDocument
    Private TotalPages, PageToPrint, MaxPageNumber As Integer
    Private Sub OmPrintPreviewDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpDnPage.Minimum = 1
        AddHandler UpDnPage.ValueChanged, AddressOf UpDnPage_ValueChanged
        'ページ番号ラベル
        Dim lblPageNum As ToolStripLabel = New ToolStripLabel
        With lblPageNum
            .Name = "PageLabel"
            .Text = "Page"
            .Alignment = ToolStripItemAlignment.Right
        End With
        'ページボックス
        Dim pageBoxHost As ToolStripControlHost = New ToolStripControlHost(UpDnPage)
        With pageBoxHost
            .Name = "PageNumHost"
            .Alignment = ToolStripItemAlignment.Right
        End With
        '既存のアイテムに追加
        ToolStripMain.Items.AddRange(New ToolStripItem() _
                         {pageBoxHost, lblPageNum})

        With tscZoom
            .Items.AddRange(New Object() {"400%", "200%", "100%", "75%", "50%", "25%", "Auto", "Width", "Length"})
            ' Index 6 is "Auto"; setting it raises SelectedIndexChanged, which turns on AutoZoom
            ' before the dialog is shown.
            .SelectedIndex = 6
            .Size = New Size(75, 25)
            .AutoSize = True
        End With
    End Sub

    Public Property Document() As PrintDocument
        Get
            Return PrintPreviewMain.Document
        End Get
        Set(ByVal value As PrintDocument)
            PrintPreviewMain.Document = value
            ' Resets the range on every assignment, so a page range left over from earlier use is
            ' dropped.
            value.PrinterSettings.PrintRange = PrintRange.AllPages
            InternalDoc = value
        End Set
    End Property
#End Region
#Region "イベントハンドラ"
    Private Sub tsbPageSetup_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles tsbPageSetup.Click
        Try
            Dim psDlg As New PageSetupDialog
            psDlg.PrinterSettings = PrintPreviewMain.Document.PrinterSettings
            psDlg.PageSettings = PrintPreviewMain.Document.DefaultPageSettings
            ' Cancel leaves through Exit Sub inside the Try, so the preview is not invalidated;
            ' after an error it still is.
            If psDlg.ShowDialog = DialogResult.Cancel Then
                Exit Sub
            End If
            PrintPreviewMain.Document.PrinterSettings = psDlg.PrinterSettings
            PrintPreviewMain.Document.DefaultPageSettings = psDlg.PageSettings
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Forces the preview to run the document's print events again with the new page settings,
        ' which also recounts TotalPages.
        PrintPreviewMain.InvalidatePreview()
    End Sub
    Private Sub tsbPrint_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles tsbPrint.Click
        Dim PrtDlg As New PrintDialog
        With PrtDlg
            .Document = PrintPreviewMain.Document
            .UseEXDialog = True
            ' The PrintDialog writes the user's choices into the document's PrinterSettings
            ' because the document is assigned to it above.
            .AllowCurrentPage = True
            .AllowSomePages = True
            If PrtDlg.ShowDialog = DialogResult.Cancel Then
                Exit Sub
            End If
            'プリントしないとPrintPage などのイベントが発生しない
            Dim previewController As PrintController = InternalDoc.PrintController
            ' Swaps in a StandardPrintController for the real print only, then restores the
            ' previous controller so later previews keep using it.
            InternalDoc.PrintController = New StandardPrintController
            InternalDoc.Print()
            InternalDoc.PrintController = previewController
        End With
    End Sub
    Private Sub tsbClose_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles tsbClose.Click
        ' Disposes rather than hides, so the dialog cannot be shown again afterwards.
        Me.Dispose()
    End Sub
#End Region
    Private Sub UpDnPage_ValueChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs)
        ' Converts the 1-based spinner to the preview's zero-based StartPage; a value of 3 shows
        ' page index 2.
        PrintPreviewMain.StartPage = CInt(UpDnPage.Value - 1)
    End Sub
    Private Sub tscZoom_SelectedIndexChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles tscZoom.SelectedIndexChanged
        Dim s As String
        Dim height, width As Integer

        height = PrintPreviewMain.Document.DefaultPageSettings.PaperSize.Height
        width = PrintPreviewMain.Document.DefaultPageSettings.PaperSize.Width
        Dim intHeight As Integer = PrintPreviewMain.ClientSize.Height
        Dim intWidth As Integer = PrintPreviewMain.ClientSize.Width

        Dim cb As ToolStripComboBox = CType(sender, ToolStripComboBox)
        s = cb.Text
        Select Case s
            Case "Auto"
                PrintPreviewMain.AutoZoom = True
            Case "Width"
                ' Fits the page width into the control: a 425-pixel client width over an 850 paper
                ' width gives Zoom 0.5.
                PrintPreviewMain.Zoom = intWidth / width
            Case "Length"
                PrintPreviewMain.Zoom = intHeight / height
            Case Else
                ' Strips the trailing percent sign: "75%" becomes "75", which is then divided by
                ' 100 to give Zoom 0.75.
                PrintPreviewMain.Zoom = CDbl(s.Remove(s.Length - 1, 1)) / 100
        End Select
    End Sub
    Private Sub InternalDoc_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles InternalDoc.BeginPrint
        ' Resets the counters at the start of each run so repeated previews do not add to the
        ' previous total.
        TotalPages = 0
        _pageNumber = 1
    End Sub
    Private Sub InternalDoc_EndPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles InternalDoc.EndPrint

        ' TotalPages now holds the number of PrintPage calls in this run, which bounds the
        ' spinner.
        UpDnPage.Maximum = TotalPages
    End Sub
    Private Sub InternalDoc_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles InternalDoc.PrintPage
        TotalPages += 1
        _pageNumber += 1
        PageToPrint += 1
    End Sub
    Private _pageNumber As Integer = Nothing
    Private _maxPageNumber As Integer = Nothing
End Class
