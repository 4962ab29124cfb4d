Imports PdfSharp.Pdf.IO
Imports PDFXC.PDFXC_Funcs

' The rules of the examples' own code that the jobs rest on.
Public Class RuleTests

    <Fact>
    Public Sub ProportionalSizeShrinksOnlyTheSideThatOverhangs()
        Dim w As Double = 300, h As Double = 200
        ' A 600 × 300 picture scaled to the 300 width becomes 150 high, which fits the 200 height.
        ex_images.MakeProportionalSize(w, h, 600, 300)
        Assert.Equal({300.0, 150.0}, {w, h})
        w = 300 : h = 200
        ' A 100 × 200 picture already fits a 300 × 200 box, so it comes back at 100 × 200,
        ' unchanged.
        ex_images.MakeProportionalSize(w, h, 100, 200)
        Assert.Equal({100.0, 200.0}, {w, h})
    End Sub

    <Fact>
    Public Sub BegPageReportsAFailedPageOnlyWhenAskedTo()
        Dim res = 1
        ' A non-zero res going in asks for the failure to be reported; the call returns 0 either
        ' way.
        Assert.Equal(0, ex_page_trans.Ex_Trans_BegPage(-5, "NO DOCUMENT", res))
        Assert.True(Common.IS_DS_FAILED(res))
        res = 0
        ' With res at 0 going in, the failed page leaves res untouched.
        ex_page_trans.Ex_Trans_BegPage(-5, "NO DOCUMENT", res)
        Assert.Equal(0, res)
    End Sub

    <Fact>
    Public Sub ImagesStopAtThePageWhosePictureIsMissing()
        Dim doc As Integer, pdfFile = Path.Combine(Path.GetTempPath(), "pdfxc-nopictures.pdf")
        ' With the temp folder as the current folder, the pictures are not found.
        frmMain.SetCurrentDirectory(Path.GetTempPath())
        PXC_NewDocument(doc, "<YOUR REG KEY>", "<YOUR DEV CODE>")
        Assert.True(Common.IS_DS_FAILED(ex_images.Ex_Images(doc)))
        PXC_WriteDocumentExA(doc, pdfFile, pdfFile.Length, 0, "")
        PXC_ReleaseDocument(doc)
        ' The page begun before the failure is still written, and no page follows it.
        Assert.Equal(1, PdfReader.Open(pdfFile, PdfDocumentOpenMode.Import).PageCount)
    End Sub
End Class
