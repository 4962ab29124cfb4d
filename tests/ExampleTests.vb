Imports System.Reflection
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

' Drives the real main window as a user does: the form shown, an example picked, the
' destination set as Browse sets it, OK clicked; then the written file is read back.
Public Class ExampleTests
    ''' <summary>
    ''' Every run writes its file here as the radio button's name plus ".pdf", so a later run of the
    ''' same example replaces the earlier file.
    ''' </summary>
    Private Shared ReadOnly Out As String = Path.Combine(Path.GetTempPath(), "pdfxc-tests")

    ''' <summary>
    ''' Searches nested containers too and takes the first match. It throws if no control has that
    ''' name, and it throws if the control found is not of type T.
    ''' </summary>
    Friend Shared Function Control(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Reflection reaches the private field directly, so no file dialog opens. If the field is
    ''' renamed, GetField returns Nothing and SetValue throws.
    ''' </summary>
    Friend Shared Sub SetDestination(ByVal form As frmMain, ByVal file As String)
        GetType(frmMain).GetField("m_DstFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, file)
    End Sub

    ''' <summary>
    ''' Radio button, viewer box and destination are all set before the click, because btnOK's
    ''' handler reads them at that moment. The path is returned even if nothing was written, and
    ''' then the caller's PdfReader.Open fails.
    ''' </summary>
    Friend Shared Function Run(ByVal radio As String, Optional ByVal viewer As Boolean = False) As String
        Directory.CreateDirectory(Out)
        Dim file = Path.Combine(Out, radio & ".pdf")
        ' Any file from an earlier run is removed, so whatever is read back afterwards can only
        ' come from this run. File.Delete does not throw when the file is absent.
        System.IO.File.Delete(file)
        Using form As New frmMain()
            form.Show()
            Control(Of RadioButton)(form, radio).Checked = True
            ' With viewer left False the box is unchecked, so no viewer is launched during
            ' ordinary example runs.
            Control(Of CheckBox)(form, "chkRun").Checked = viewer
            SetDestination(form, file)
            Control(Of Button)(form, "btnOK").PerformClick()
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Shell execution is turned off because standard output can only be redirected without it.
    ''' Only standard output is captured, and the exit code is never checked.
    ''' </summary>
    Friend Shared Function Output(ByVal tool As String, ByVal args As String) As String
        Using p = Process.Start(New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' ReadToEnd returns only once the tool closes its output, so the text is complete when
            ' it is returned.
            Return p.StandardOutput.ReadToEnd()
        End Using
    End Function

    Friend Shared Function TextOf(ByVal file As String) As String
        ' The output name "-" makes pdftotext write to standard output. The path is quoted so
        ' spaces in the temp folder survive.
        Return Output("pdftotext", "-layout """ & file & """ -")
    End Function

    <Theory>
    <InlineData("rdoArcs", "ARCS", "CLOSED PIE")>
    <InlineData("rdoPolygons", "POLYGONS & CURVES", "BEZIER CURVES")>
    <InlineData("rdoFilling", "FILLING & PATTERNS", "EVEN-ODD RULE")>
    <InlineData("rdoStrokes", "STROKES", "DASH PATTERNS")>
    <InlineData("rdoText", "TEXT & FONTS", "Courier New Bold")>
    <InlineData("rdoCS", "COORDINATE SYSTEM TRANSFORMATION", "ROTATED 30 DEGREES")>
    <InlineData("rdoWater", "WATERMARKS", "WATERMARK")>
    Public Sub OnePageExampleIsWritten(ByVal radio As String, ByVal heading As String, ByVal caption As String)
        Dim file = Run(radio)
        ' Import mode opens the file read-only for inspection; each of these examples must produce
        ' exactly one page.
        Assert.Equal(1, PdfReader.Open(file, PdfDocumentOpenMode.Import).PageCount)
        Dim text = TextOf(file)
        Assert.Contains(heading, text)
        Assert.Contains(caption, text)
        Assert.Contains("Evaluation document", text)
    End Sub

    <Fact>
    Public Sub OutlinesNestInTheirStylesAndZoomToTheirBoxes()
        Dim doc = PdfReader.Open(Run("rdoOutlines"), PdfDocumentOpenMode.Import)
        Assert.Equal("Example Corp", doc.Info.Author)
        Assert.Equal("PDF-XChange 4.0 Examples", doc.Info.Title)
        Assert.Equal("PDF-XChange 4.0", doc.Info.Creator)
        Assert.Equal("PDF-XChange; Examples; 4.0; C#", doc.Info.Keywords)
        ' /UseOutlines asks a viewer to open with the outline panel showing.
        Assert.Equal("/UseOutlines", doc.Internals.Catalog.Elements.GetName("/PageMode"))
        ' Assert.Single fails on zero or on more than one top-level entry, and returns the one
        ' entry.
        Dim root = Assert.Single(doc.Outlines)
        Assert.Equal("Root Element", root.Title)
        Assert.Equal({"Std. Element", "Colored Element"}, root.Outlines.Select(Function(o) o.Title))
        For Each section In root.Outlines
            Assert.Equal({"Bold", "Italic", "Bold-Italic"}, section.Outlines.Select(Function(o) o.Title))
            ' In PdfSharp's outline style, Italic is 1, Bold is 2 and both together are 3, so each
            ' title must match its own style flags.
            Assert.Equal({2, 1, 3}, section.Outlines.Select(Function(o) CInt(o.Style)))
        Next
        ' Khaki, RGB(240, 230, 140), within the rounding of a PDF colour.
        Dim c = root.Outlines(1).Outlines(0).TextColor
        ' The three channel differences are summed, so for example 239, 231, 141 gives 1 + 1 + 1 =
        ' 3 and still passes.
        Assert.True(Math.Abs(c.R - 240) + Math.Abs(c.G - 230) + Math.Abs(c.B - 140) <= 3)
        ' The Bold box: 1.5 inch from the left and the top, 1.5 inch wide and 2.5 inch high.
        Assert.Equal("[ 0 /FitR 108 504 216 684 ]", DestinationOf(root.Outlines(0).Outlines(0)))
    End Sub

    Private Shared Function DestinationOf(ByVal entry As PdfOutline) As String
        ' The array is cloned so the document itself is left unchanged. Its first element, the
        ' page reference whose object number differs from file to file, is replaced by 0, so the
        ' string can be compared exactly.
        Dim dest = CType(entry.Elements.GetArray("/Dest").Clone(), PdfArray)
        dest.Elements(0) = New PdfInteger(0)
        Return dest.ToString()
    End Function

    <Fact>
    Public Sub EachTransitionPageCarriesTheTransitionItsCaptionNames()
        Dim file = Run("rdoPageTrans")
        Dim doc = PdfReader.Open(file, PdfDocumentOpenMode.Import)
        Assert.Equal(18, doc.PageCount)
        ' The list is zero-based, so trans(2) belongs to the third page.
        Dim trans = doc.Pages.Cast(Of PdfPage).Select(Function(p) p.Elements.GetDictionary("/Trans")).ToList()
        Assert.Equal("/R", trans(0).Elements.GetName("/S"))
        Assert.Equal({"/Split", "/H", "/O"}, {trans(2).Elements.GetName("/S"), trans(2).Elements.GetName("/Dm"), trans(2).Elements.GetName("/M")})
        Assert.Equal({"/Blinds", "/V"}, {trans(6).Elements.GetName("/S"), trans(6).Elements.GetName("/Dm")})
        Assert.Equal({"/Box", "/O"}, {trans(8).Elements.GetName("/S"), trans(8).Elements.GetName("/M")})
        ' Pages ten to fourteen, and later sixteen to eighteen, step through /Di directions given
        ' in degrees.
        Assert.Equal({0, 90, 180, 270, 315}, trans.GetRange(9, 5).Select(Function(t) t.Elements.GetInteger("/Di")))
        Assert.Equal({0, 270, 315}, trans.GetRange(15, 3).Select(Function(t) t.Elements.GetInteger("/Di")))
        ' /D is how long the transition itself takes, in seconds.
        Assert.Equal(2.0, trans(1).Elements.GetReal("/D"))
        ' pdftotext ends each page with a form feed, which leaves an empty piece after the last
        ' page; Take(18) keeps only the real pages.
        Dim pages = TextOf(file).Split(ChrW(12))
        ' The caption is matched exactly as the document spells it.
        Assert.Contains("TransitionStyle_Glitter [Transition_GDir_TopLeftToBottomRigth]", pages(17))
        Assert.All(pages.Take(18), Sub(p) Assert.Contains("Evaluation document", p))
    End Sub

    <Fact>
    Public Sub EachDurationPageIsShownForItsOwnSeconds()
        Dim doc = PdfReader.Open(Run("rdoPageDur"), PdfDocumentOpenMode.Import)
        ' /Dur is how many seconds a viewer shows the page before advancing to the next one.
        Assert.Equal({1.0, 2.0, 3.0, 4.0}, doc.Pages.Cast(Of PdfPage).Select(Function(p) p.Elements.GetReal("/Dur")))
    End Sub
End Class
