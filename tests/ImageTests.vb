Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PDFXC.PDFXC_Funcs

' The program sets the process's current folder, so no two tests may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Under the test runner Application.StartupPath is not beside TestFiles, so these run the calls
' that btnOK_Click makes from a bin folder beside a copy of the pictures.
Public Class ImageTests

    Private Shared Function RunImages(ByVal name As String, ByVal leftOut As String, ByRef status As Integer) As PdfDocument
        Dim root = Path.Combine(Path.GetTempPath(), "pdfxc-" & name)
        If Directory.Exists(root) Then Directory.Delete(root, True)
        Directory.CreateDirectory(Path.Combine(root, "bin"))
        Directory.CreateDirectory(Path.Combine(root, "TestFiles"))
        For Each f In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/TestFiles"))
            If Path.GetFileName(f) <> leftOut Then System.IO.File.Copy(f, Path.Combine(root, "TestFiles", Path.GetFileName(f)))
        Next
        frmMain.SetCurrentDirectory(Path.Combine(root, "bin"))
        Dim doc As Integer, pdfFile = Path.Combine(root, name & ".pdf")
        PXC_NewDocument(doc, "<YOUR REG KEY>", "<YOUR DEV CODE>")
        status = ex_images.Ex_Images(doc)
        PXC_WriteDocumentExA(doc, pdfFile, pdfFile.Length, 0, "")
        PXC_ReleaseDocument(doc)
        Return PdfReader.Open(pdfFile, PdfDocumentOpenMode.Import)
    End Function

    Private Shared Function ImagesOn(ByVal page As PdfPage) As List(Of PdfDictionary)
        Dim xobjects = page.Resources.Elements.GetDictionary("/XObject")
        Return xobjects.Elements.Keys.Select(Function(k) xobjects.Elements.GetDictionary(k)).ToList()
    End Function

    <Fact>
    Public Sub ImagesAndMetafilesFillThreePages()
        Dim status As Integer
        Dim doc = RunImages("images", "", status)
        Assert.Equal(0, status)
        ' The metafile's two placements share one image.
        Assert.Equal({7, 5, 1}, doc.Pages.Cast(Of PdfPage).Select(Function(p) ImagesOn(p).Count))
        ' The masked image and the rabbit without its background see through.
        Assert.Equal(2, ImagesOn(doc.Pages(1)).Where(Function(i) i.Elements.ContainsKey("/SMask")).Count())
        ' Each picture on page two keeps its own proportions: as many dots per inch across as down.
        For Each line In ExampleTests.Output("pdfimages", "-list -f 2 -l 2 """ & doc.FullPath & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(2)
            Dim cols = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(cols(12), cols(13))
        Next
    End Sub

    <Fact>
    Public Sub WithoutTheRabbitPageTwoIsCompleteWithoutItsLastPair()
        Dim status As Integer
        Dim doc = RunImages("norabbit", "rabbit.gif", status)
        Assert.Equal(0, status)
        Assert.Equal({7, 3, 1}, doc.Pages.Cast(Of PdfPage).Select(Function(p) ImagesOn(p).Count))
    End Sub
End Class
