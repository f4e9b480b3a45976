Imports OmPrintPreviewDialogLib

''' <summary>
''' One test a job of the preview, through the form as a caller uses it: its Controls, its tool
''' strip's items by name, and PerformClick. Modal dialogs are answered from a timer.
''' </summary>
Public Class OmPrintPreviewDialogTests
    Implements IDisposable

    Private ReadOnly Dlg As New OmPrintPreviewDialog
    Private ReadOnly Doc As New PrintDocument
    ''' <summary>
    ''' Single throws unless the form holds exactly one ToolStrip among its direct controls, so
    ''' these lookups also check the form's layout.
    ''' </summary>
    Private ReadOnly Strip As ToolStrip = Dlg.Controls.OfType(Of ToolStrip)().Single()
    Private ReadOnly Preview As PrintPreviewControl = Dlg.Controls.OfType(Of PrintPreviewControl)().Single()
    Private ReadOnly Zoom As ToolStripComboBox = CType(Strip.Items("tscZoom"), ToolStripComboBox)
    ''' <summary>
    ''' Renders counts BeginPrint events, one for each preview render or print run, while Page
    ''' counts the PrintPage calls within the current run.
    ''' </summary>
    Private Renders, Page As Integer
    Private Landscape As Boolean

    Public Sub New()
        ' Page is reset at each BeginPrint, so every run numbers its pages from 1.
        AddHandler Doc.BeginPrint, Sub()
                                       Renders += 1
                                       Page = 0
                                   End Sub
        AddHandler Doc.PrintPage, Sub(sender, e)
                                      Page += 1
                                      Landscape = e.PageSettings.Landscape
                                      e.Graphics.DrawString("Page " & Page, SystemFonts.DefaultFont, Brushes.Black, 100, 100)
                                      ' Each run yields three pages, because HasMorePages turns
                                      ' false once Page reaches 3.
                                      e.HasMorePages = Page < 3
                                  End Sub
        Dlg.Document = Doc
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dlg.Dispose()
    End Sub

    Private Function PageBox() As NumericUpDown
        Return CType(CType(Strip.Items("PageNumHost"), ToolStripControlHost).Control, NumericUpDown)
    End Function

    Private Sub OpenAndRender()
        Dlg.Show()
        ' Refresh paints the preview control straight away, and that paint runs the document's
        ' print events, so Page is 3 when this returns.
        Preview.Refresh()
    End Sub

    ''' <summary>
    ''' Runs action, answering the first form that it opens. A failed answer closes that form, and
    ''' so does a form still open five seconds after its answer, so that no test hangs.
    ''' </summary>
    Private Sub Answering(answer As Action(Of Form), action As Action)
        ' Forms open now are noted so that the tick can pick out the one the action opens.
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim failure As Exception = Nothing, opened As Form = Nothing, ticks = 0
        Dim t As New Timer With {.Interval = 100}
        ' This is a Windows Forms timer, so it ticks on the UI thread only while the action pumps
        ' messages, as a modal ShowDialog loop does.
        AddHandler t.Tick, Sub()
                               If opened IsNot Nothing Then
                                   ticks += 1
                                   ' Ticks are counted only after an answer, so tick 50 at 100 ms
                                   ' falls five seconds later, and a form still visible then is
                                   ' closed and reported.
                                   If ticks <> 50 OrElse opened.IsDisposed OrElse Not opened.Visible Then Return
                                   failure = New Exception(opened.Text & " stayed open")
                                   opened.Close()
                                   Return
                               End If
                               ' FirstOrDefault returns Nothing until a new form appears, and the
                               ' tick then waits for the next one.
                               opened = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) Not before.Contains(x))
                               If opened Is Nothing Then Return
                               Try
                                   answer(opened)
                               Catch ex As Exception
                                   failure = ex
                                   opened.Close()
                               End Try
                           End Sub
        t.Start()
        action()
        t.Dispose()
        ' Failures caught inside the tick are rethrown here, after the action returns, so they
        ' fail the test itself.
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>
    ''' The search is depth first and matches Text exactly, mnemonic ampersands included, as in
    ''' "L&amp;andscape"; it returns Nothing when no control matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, text As String) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso c.Text = text Then Return CType(c, T)
            Dim inner = Find(Of T)(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Shared Sub Press(f As Form, button As String)
        Find(Of Button)(f, button).PerformClick()
    End Sub

    <Fact>
    Public Sub OpeningLoadsTheToolsAndCountsTheRenderedPages()
        OpenAndRender()
        Assert.Equal("Page", Strip.Items("PageLabel").Text)
        Assert.Equal(ToolStripItemAlignment.Right, Strip.Items("PageNumHost").Alignment)
        Assert.Equal({"400%", "200%", "100%", "75%", "50%", "25%", "Auto", "Width", "Length"}, Zoom.Items.Cast(Of String)())
        Assert.Equal("Auto", Zoom.SelectedItem)
        Assert.True(Preview.AutoZoom)
        Assert.Equal(3, Page)
        ' The page box ranges from 1 to the page count found by the render, here 3.
        Assert.Equal({1D, 3D}, {PageBox().Minimum, PageBox().Maximum})
    End Sub

    <Fact>
    Public Sub ZoomEntriesSetThePreviewZoom()
        OpenAndRender()
        Dim paper = Doc.DefaultPageSettings.PaperSize
        Zoom.SelectedItem = "75%"
        Assert.Equal(0.75, Preview.Zoom)
        Assert.False(Preview.AutoZoom)
        Zoom.SelectedItem = "Width"
        ' Width zoom is the client width divided by the paper width, compared to six decimal
        ' places.
        Assert.Equal(Preview.ClientSize.Width / paper.Width, Preview.Zoom, 6)
        Zoom.SelectedItem = "Length"
        Assert.Equal(Preview.ClientSize.Height / paper.Height, Preview.Zoom, 6)
        Zoom.SelectedItem = "Auto"
        Assert.True(Preview.AutoZoom)
    End Sub

    <Fact>
    Public Sub PageBoxShowsThatPageAndKeepsToTheCount()
        OpenAndRender()
        PageBox().Value = 2
        ' StartPage is zero based, so page 2 in the box shows StartPage 1.
        Assert.Equal(1, Preview.StartPage)
        ' Typing 9 is clamped to the maximum of 3, which moves StartPage to 2.
        PageBox().Text = "9"
        Assert.Equal(3D, PageBox().Value)
        Assert.Equal(2, Preview.StartPage)
    End Sub

    <Fact>
    Public Sub PageSetupOkAppliesTheSettingsAndCancelKeepsThem()
        OpenAndRender()
        Dim chooseLandscape = Sub(f As Form, button As String)
                                  Find(Of RadioButton)(f, "L&andscape").Checked = True
                                  Press(f, button)
                              End Sub
        ' Cancel is pressed after Landscape is checked, so the document must stay in portrait.
        Answering(Sub(f) chooseLandscape(f, "Cancel"), Sub() Strip.Items("tsbPageSetup").PerformClick())
        Assert.False(Doc.DefaultPageSettings.Landscape)
        Answering(Sub(f) chooseLandscape(f, "OK"), Sub() Strip.Items("tsbPageSetup").PerformClick())
        Assert.True(Doc.DefaultPageSettings.Landscape)
        ' A new render passes the saved settings to PrintPage, which records them in Landscape.
        Preview.Refresh()
        Assert.True(Landscape)
    End Sub

    <Fact>
    Public Sub PrintOkWritesEveryPageAndCancelPrintsNothing()
        OpenAndRender()
        ' Cancelling the print dialog must start no print run, so Renders stays the same.
        Dim rendered = Renders
        Answering(Sub(f) Press(f, "Cancel"), Sub() Strip.Items("tsbPrint").PerformClick())
        Assert.Equal(rendered, Renders)

        ' Printing with OK is checked through a new PDF file that appears in a PDF folder under
        ' the user profile.
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder), {})
        Answering(Sub(f) Press(f, "OK"), Sub() Strip.Items("tsbPrint").PerformClick())
        Dim pages = 0
        ' The loop polls up to 60 times at 500 ms, about 30 seconds, and \b keeps "/Pages" from
        ' being counted as a page.
        For i = 1 To 60
            Dim pdf = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf").Except(before).FirstOrDefault(), Nothing)
            If pdf IsNot Nothing Then pages = Text.RegularExpressions.Regex.Matches(File.ReadAllText(pdf), "/Type\s*/Page\b").Count
            If pages = 3 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.Equal(3, pages)

        ' The preview still renders afterwards, with no error shown.
        Page = 0
        ' Any form shown during this render fails the test, since Assert.Fail throws inside the
        ' answer.
        Answering(Sub(f) Assert.Fail("Shown: " & f.Text), Sub()
                                        Preview.InvalidatePreview()
                                        Preview.Refresh()
                                    End Sub)
        Assert.Equal(3, Page)
    End Sub

    <Fact>
    Public Sub CloseDisposesTheFormAndEndsShowDialog()
        ' The Close click comes from the timer while ShowDialog's modal loop is running, and
        ' ShowDialog has to return for Answering to finish.
        Answering(Sub(f) Strip.Items("tsbClose").PerformClick(), Sub() Dlg.ShowDialog())
        Assert.True(Dlg.IsDisposed)
    End Sub
End Class
