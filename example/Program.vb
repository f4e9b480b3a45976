''' <summary>
''' The library's start: does the caller's part. It makes a document of a few pages of text and
''' opens the preview dialog on it.
''' </summary>
Module Program
    Private Const PageCount As Integer = 3
    Private WithEvents Doc As New PrintDocument
    Private Page As Integer

    Sub Main()
        Dim dlg As New OmPrintPreviewDialogLib.OmPrintPreviewDialog
        dlg.Document = Doc
        dlg.ShowDialog()
    End Sub

    Private Sub Doc_BeginPrint(sender As Object, e As PrintEventArgs) Handles Doc.BeginPrint
        Page = 0
    End Sub

    Private Sub Doc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles Doc.PrintPage
        Page += 1
        Using f As New Font(FontFamily.GenericSansSerif, 24)
            e.Graphics.DrawString("Page " & Page & " of " & PageCount, f, Brushes.Black, e.MarginBounds.Location)
        End Using
        e.HasMorePages = Page < PageCount
    End Sub
End Module
