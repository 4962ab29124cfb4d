' STAND-IN for the native PDF library that the examples call through PXC_ functions: that library
' cannot be had here. This managed replacement keeps documents, pages and images behind Integer
' handles and hands the PDF work on to PDFsharp. It knows no registration key, so every document
' it makes is an unregistered evaluation document and every page carries an evaluation line.
' Coordinates are points with y going up from the page's bottom left; angles are degrees,
' counter-clockwise. A status is 0 on success and negative on failure.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Public Class PDFXC_Funcs
    Public Structure RECT
        Public left, top, right, bottom As Integer
    End Structure

    Public Structure PXC_RectF
        Public left, top, right, bottom As Double
    End Structure

    Public Enum PXC_StdInfoField
        InfoField_Author
        InfoField_Title
        InfoField_Creator
        InfoField_Keywords
    End Enum

    Public Enum PXC_CompressionType
        ComprType_C_Auto
    End Enum

    Public Enum PXC_FillRule
        FillRule_Winding
        FillRule_EvenOdd
    End Enum

    Public Enum PXC_PageMode
        PageMode_Outlines
    End Enum

    Public Enum PXC_OutlineDestination
        Dest_Page
        Dest_FitR
    End Enum

    Public Enum PXC_TransitionStyle
        TransitionStyle_Replace
        TransitionStyle_Split
        TransitionStyle_Blinds
        TransitionStyle_Box
        TransitionStyle_Wipe
        TransitionStyle_Dissolve
        TransitionStyle_Glitter
    End Enum

    Private Const EVALUATION_LINE As String = "Evaluation document: made by an unregistered copy of the PDF library"

    Private Class Doc
        Public Pdf As New PdfDocument()
        Public Owned As New List(Of Integer)
        Public LinkAnalyzer As Boolean
    End Class

    ' What SaveState keeps and RestoreState brings back, beside the XGraphics transform.
    Private Class GState
        Public LineWidth As Double = 1, Dash As Double()
        Public Stroke, Fill As XColor
        Public Cap As XLineCap, Join As XLineJoin
        Public HatchStep As Double
        Public Font As New XFont("Arial", 12)
        Public Function Copy() As GState
            Return CType(MemberwiseClone(), GState)
        End Function
    End Class

    Private Class Page
        Public Owner As Doc
        Public PdfPage As PdfPage
        Public Gfx As XGraphics
        Public Path As New XGraphicsPath()
        Public Current As XPoint
        Public State As New GState()
        Public Saved As New Stack(Of GState)
    End Class

    ' Finds the DejaVu fonts that Debian installs for the families the examples name.
    Private Class FontFiles
        Implements IFontResolver
        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim face = If(familyName.StartsWith("Times"), "DejaVuSerif", If(familyName.StartsWith("Courier"), "DejaVuSansMono", "DejaVuSans"))
            Dim style = If(bold, "Bold", "") & If(italic, If(face = "DejaVuSerif", "Italic", "Oblique"), "")
            Return New FontResolverInfo(face & If(style = "", "", "-" & style) & ".ttf")
        End Function
        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(System.IO.Path.Combine("/usr/share/fonts/truetype/dejavu", faceName))
        End Function
    End Class

    Private Shared ReadOnly Objects As New Dictionary(Of Integer, Object)
    Private Shared LastHandle As Integer

    Shared Sub New()
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontFiles()
    End Sub

    Private Shared Function NewHandle(ByVal owner As Doc, ByVal item As Object) As Integer
        LastHandle += 1
        Objects(LastHandle) = item
        If owner IsNot Nothing Then owner.Owned.Add(LastHandle)
        Return LastHandle
    End Function

    Private Shared Function Docs(ByVal handle As Integer) As Doc
        Return CType(Objects(handle), Doc)
    End Function

    Private Shared Function Pages(ByVal handle As Integer) As Page
        Return CType(Objects(handle), Page)
    End Function

    Private Shared Function Images(ByVal handle As Integer) As Bitmap
        Return CType(Objects(handle), Bitmap)
    End Function

    ' Runs one piece of work and turns a failure into a negative status.
    Private Shared Function Guard(ByVal work As Action) As Integer
        Try
            work()
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Private Shared Function ToXColor(ByVal colour As Integer) As XColor
        Return XColor.FromArgb(colour And &HFF, (colour >> 8) And &HFF, (colour >> 16) And &HFF)
    End Function

    Private Shared Function Box(ByVal l As Double, ByVal t As Double, ByVal r As Double, ByVal b As Double) As XRect
        Return New XRect(New XPoint(l, t), New XPoint(r, b))
    End Function

    ' XGraphics draws downwards; the page's transform turns y up, so text and images are
    ' flipped back locally with their top-left corner at (x, y).
    Private Shared Sub Upright(ByVal p As Page, ByVal x As Double, ByVal y As Double, ByVal draw As Action)
        p.Gfx.Save()
        p.Gfx.TranslateTransform(x, y)
        p.Gfx.ScaleTransform(1, -1)
        draw()
        p.Gfx.Restore()
    End Sub

    Public Shared Function PXC_NewDocument(ByRef doc As Integer, ByVal key As String, ByVal devCode As String) As Integer
        ' No key is valid for the stand-in: the document is made unregistered whatever is given.
        doc = NewHandle(Nothing, New Doc())
        Return 0
    End Function

    Public Shared Function PXC_SetDocumentInfoA(ByVal doc As Integer, ByVal field As PXC_StdInfoField, ByVal text As String) As Integer
        Return Guard(Sub()
                         Dim info = Docs(doc).Pdf.Info
                         Select Case field
                             Case PXC_StdInfoField.InfoField_Author : info.Author = text
                             Case PXC_StdInfoField.InfoField_Title : info.Title = text
                             Case PXC_StdInfoField.InfoField_Creator : info.Creator = text
                             Case PXC_StdInfoField.InfoField_Keywords : info.Keywords = text
                         End Select
                     End Sub)
    End Function

    Public Shared Function PXC_EnableLinkAnalyzer(ByVal doc As Integer, ByVal enable As Boolean) As Integer
        Return Guard(Sub() Docs(doc).LinkAnalyzer = enable)
    End Function

    ' The first flag turns content compression on or off; image compression is left to PDFsharp.
    Public Shared Function PXC_SetCompression(ByVal doc As Integer, ByVal compress As Boolean, ByVal compressFonts As Boolean, ByVal colourImages As PXC_CompressionType, ByVal jpegQuality As Integer, ByVal grayImages As PXC_CompressionType, ByVal monoImages As PXC_CompressionType) As Integer
        Return Guard(Sub()
                         Docs(doc).Pdf.Options.CompressContentStreams = compress
                         Docs(doc).Pdf.Options.NoCompression = Not compress
                     End Sub)
    End Function

    Public Shared Function PXC_SetPageMode(ByVal doc As Integer, ByVal mode As PXC_PageMode) As Integer
        ' The mode argument is ignored in this stub, which always sets the outline view, unlike
        ' the library, which sets whichever mode is passed.
        Return Guard(Sub() Docs(doc).Pdf.PageMode = PdfPageMode.UseOutlines)
    End Function

    Public Shared Function PXC_AddPage(ByVal doc As Integer, ByVal width As Double, ByVal height As Double, ByRef page As Integer) As Integer
        Try
            Dim d = Docs(doc)
            Dim p As New Page With {.Owner = d, .PdfPage = d.Pdf.AddPage()}
            p.PdfPage.Width = XUnit.FromPoint(width)
            p.PdfPage.Height = XUnit.FromPoint(height)
            p.Gfx = XGraphics.FromPdfPage(p.PdfPage)
            p.Gfx.TranslateTransform(0, height)
            p.Gfx.ScaleTransform(1, -1)
            Dim mark As New XFont("Arial", 7)
            Upright(p, 10, 14, Sub() p.Gfx.DrawString(EVALUATION_LINE, mark, XBrushes.Gray, 0, 0, XStringFormats.TopLeft))
            page = NewHandle(d, p)
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Public Shared Function PXC_WriteDocumentExA(ByVal doc As Integer, ByVal fileName As String, ByVal length As Integer, ByVal flags As Integer, ByVal reserved As String) As Integer
        Try
            Dim d = Docs(doc)
            Dim name = Path.GetFullPath(fileName.Substring(0, length))
            For Each h In d.Owned
                Dim p = TryCast(Objects(h), Page)
                If p IsNot Nothing AndAlso p.Gfx IsNot Nothing Then p.Gfx.Dispose() : p.Gfx = Nothing
            Next
            d.Pdf.Save(name)
            ' Flag 8 opens the written file in the default PDF viewer.
            If (flags And 8) <> 0 Then
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    Process.Start("xdg-open", """" & name & """")
                Else
                    Process.Start(name)
                End If
            End If
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Public Shared Function PXC_ReleaseDocument(ByVal doc As Integer) As Integer
        Return Guard(Sub()
                         For Each h In Docs(doc).Owned
                             If TypeOf Objects(h) Is Bitmap Then Images(h).Dispose()
                             Objects.Remove(h)
                         Next
                         Objects.Remove(doc)
                     End Sub)
    End Function

    '--- Paths and graphics state

    Public Shared Function PXC_Rect(ByVal page As Integer, ByVal l As Double, ByVal t As Double, ByVal r As Double, ByVal b As Double) As Integer
        Return Guard(Sub() Pages(page).Path.AddRectangle(Box(l, t, r, b)))
    End Function

    Public Shared Function PXC_StrokePath(ByVal page As Integer, ByVal close As Boolean) As Integer
        Return Paint(page, close, True, PXC_FillRule.FillRule_Winding, False)
    End Function

    Public Shared Function PXC_FillPath(ByVal page As Integer, ByVal close As Boolean, ByVal stroke As Boolean, ByVal rule As PXC_FillRule) As Integer
        Return Paint(page, close, stroke, rule, True)
    End Function

    ' Strokes and/or fills the current path, then starts a new one.
    Private Shared Function Paint(ByVal page As Integer, ByVal close As Boolean, ByVal stroke As Boolean, ByVal rule As PXC_FillRule, ByVal fill As Boolean) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page), s = p.State
                         If close Then p.Path.CloseFigure()
                         p.Path.FillMode = If(rule = PXC_FillRule.FillRule_EvenOdd, XFillMode.Alternate, XFillMode.Winding)
                         Dim pen As XPen = Nothing
                         If stroke Then
                             pen = New XPen(s.Stroke, s.LineWidth) With {.LineCap = s.Cap, .LineJoin = s.Join}
                             ' XPen counts a dash in line widths.
                             If s.Dash IsNot Nothing Then pen.DashPattern = Array.ConvertAll(s.Dash, Function(v) v / s.LineWidth)
                         End If
                         If fill AndAlso s.HatchStep > 0 Then
                             ' A hatch pattern: diagonal lines in the fill colour, clipped to the path.
                             p.Gfx.Save()
                             p.Gfx.IntersectClip(p.Path)
                             Dim hatch As New XPen(s.Fill, 1)
                             For k = -2000.0 To 2000.0 Step s.HatchStep
                                 p.Gfx.DrawLine(hatch, k, -1000, k + 2000, 1000)
                             Next
                             p.Gfx.Restore()
                             If pen IsNot Nothing Then p.Gfx.DrawPath(pen, p.Path)
                         Else
                             p.Gfx.DrawPath(pen, If(fill, New XSolidBrush(s.Fill), Nothing), p.Path)
                         End If
                         p.Path = New XGraphicsPath()
                     End Sub)
    End Function

    Public Shared Function PXC_MoveTo(ByVal page As Integer, ByVal x As Double, ByVal y As Double) As Integer
        Return Guard(Sub()
                         Pages(page).Path.StartFigure()
                         Pages(page).Current = New XPoint(x, y)
                     End Sub)
    End Function

    Public Shared Function PXC_LineTo(ByVal page As Integer, ByVal x As Double, ByVal y As Double) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page)
                         p.Path.AddLine(p.Current, New XPoint(x, y))
                         p.Current = New XPoint(x, y)
                     End Sub)
    End Function

    Public Shared Function PXC_CurveTo(ByVal page As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page)
                         p.Path.AddBezier(p.Current, New XPoint(x1, y1), New XPoint(x2, y2), New XPoint(x3, y3))
                         p.Current = New XPoint(x3, y3)
                     End Sub)
    End Function

    Public Shared Function PXC_ClosePath(ByVal page As Integer) As Integer
        Return Guard(Sub() Pages(page).Path.CloseFigure())
    End Function

    ' An arc of the ellipse in the box, from startAngle through sweepAngle.
    Public Shared Function PXC_Arc(ByVal page As Integer, ByVal l As Double, ByVal t As Double, ByVal r As Double, ByVal b As Double, ByVal startAngle As Double, ByVal sweepAngle As Double) As Integer
        Return Guard(Sub() Pages(page).Path.AddArc(Box(l, t, r, b), startAngle, sweepAngle))
    End Function

    ' The arc closed by two lines through the centre.
    Public Shared Function PXC_Pie(ByVal page As Integer, ByVal l As Double, ByVal t As Double, ByVal r As Double, ByVal b As Double, ByVal startAngle As Double, ByVal sweepAngle As Double) As Integer
        Return Guard(Sub()
                         Dim rc = Box(l, t, r, b), a = startAngle * Math.PI / 180
                         Dim c = rc.Center, path = Pages(page).Path
                         path.StartFigure()
                         path.AddLine(c, New XPoint(c.X + rc.Width / 2 * Math.Cos(a), c.Y + rc.Height / 2 * Math.Sin(a)))
                         path.AddArc(rc, startAngle, sweepAngle)
                         path.CloseFigure()
                     End Sub)
    End Function

    Public Shared Function PXC_Ellipse(ByVal page As Integer, ByVal l As Double, ByVal t As Double, ByVal r As Double, ByVal b As Double) As Integer
        Return Guard(Sub() Pages(page).Path.AddEllipse(Box(l, t, r, b)))
    End Function

    Public Shared Function PXC_SetFillColor(ByVal page As Integer, ByVal colour As Integer) As Integer
        Return Guard(Sub()
                         Pages(page).State.Fill = ToXColor(colour)
                         Pages(page).State.HatchStep = 0
                     End Sub)
    End Function

    ' Fills that follow draw diagonal lines in this colour, lineStep points apart.
    Public Shared Function PXC_SetFillHatch(ByVal page As Integer, ByVal colour As Integer, ByVal lineStep As Double) As Integer
        Return Guard(Sub()
                         Pages(page).State.Fill = ToXColor(colour)
                         Pages(page).State.HatchStep = lineStep
                     End Sub)
    End Function

    Public Shared Function PXC_SetStrokeColor(ByVal page As Integer, ByVal colour As Integer) As Integer
        Return Guard(Sub() Pages(page).State.Stroke = ToXColor(colour))
    End Function

    Public Shared Function PXC_SetLineWidth(ByVal page As Integer, ByVal width As Double) As Integer
        Return Guard(Sub() Pages(page).State.LineWidth = width)
    End Function

    ' Dash and gap lengths in points; an on length of 0 draws solid lines.
    Public Shared Function PXC_SetDash(ByVal page As Integer, ByVal dashOn As Double, ByVal dashOff As Double) As Integer
        Return Guard(Sub() Pages(page).State.Dash = If(dashOn > 0, New Double() {dashOn, dashOff}, Nothing))
    End Function

    ' 0 butt, 1 round, 2 projecting square.
    Public Shared Function PXC_SetLineCap(ByVal page As Integer, ByVal cap As Integer) As Integer
        Return Guard(Sub() Pages(page).State.Cap = CType(cap, XLineCap))
    End Function

    ' 0 miter, 1 round, 2 bevel.
    Public Shared Function PXC_SetLineJoin(ByVal page As Integer, ByVal join As Integer) As Integer
        Return Guard(Sub() Pages(page).State.Join = CType(join, XLineJoin))
    End Function

    Public Shared Function PXC_SaveState(ByVal page As Integer) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page)
                         p.Gfx.Save()
                         p.Saved.Push(p.State.Copy())
                     End Sub)
    End Function

    Public Shared Function PXC_RestoreState(ByVal page As Integer) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page)
                         p.State = p.Saved.Pop()
                         p.Gfx.Restore()
                     End Sub)
    End Function

    Public Shared Function PXC_CS_Translate(ByVal page As Integer, ByVal dx As Double, ByVal dy As Double) As Integer
        Return Guard(Sub() Pages(page).Gfx.TranslateTransform(dx, dy))
    End Function

    Public Shared Function PXC_CS_Rotate(ByVal page As Integer, ByVal angle As Double) As Integer
        Return Guard(Sub() Pages(page).Gfx.RotateTransform(angle))
    End Function

    Public Shared Function PXC_CS_Scale(ByVal page As Integer, ByVal sx As Double, ByVal sy As Double) As Integer
        Return Guard(Sub() Pages(page).Gfx.ScaleTransform(sx, sy))
    End Function

    '--- Text, drawn in the fill colour

    ' style: 1 italic, 2 bold, 3 both. "Times..." is a serif face, "Courier..." a monospace one.
    Public Shared Function PXC_SetFont(ByVal page As Integer, ByVal family As String, ByVal size As Double, ByVal style As Integer) As Integer
        Return Guard(Sub() Pages(page).State.Font = New XFont(family, size, If((style And 2) <> 0, XFontStyleEx.Bold, 0) Or If((style And 1) <> 0, XFontStyleEx.Italic, 0)))
    End Function

    Public Shared Function PXC_GetTextWidth(ByVal page As Integer, ByVal text As String, ByRef width As Double) As Integer
        Try
            width = Pages(page).Gfx.MeasureString(text, Pages(page).State.Font).Width
            Return 0
        Catch
            Return -1
        End Try
    End Function

    ' Draws the text with its top-left corner at (x, y).
    Public Shared Function PXC_TextOut(ByVal page As Integer, ByVal x As Double, ByVal y As Double, ByVal text As String) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page)
                         Upright(p, x, y, Sub() p.Gfx.DrawString(text, p.State.Font, New XSolidBrush(p.State.Fill), 0, 0, XStringFormats.TopLeft))
                     End Sub)
    End Function

    '--- Pages of a presentation

    ' style's names are the PDF's; a as the transition needs it: the dimension (0 horizontal, 1
    ' vertical) or the direction (0 to 4: left to right, bottom to top, right to left, top to
    ' bottom, top left to bottom right); b the motion (0 in, 2 out).
    Public Shared Function PXC_SetPageTransition(ByVal page As Integer, ByVal style As PXC_TransitionStyle, ByVal durationMs As Integer, ByVal a As Integer, ByVal b As Integer) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page)
                         Dim trans As New PdfDictionary(p.Owner.Pdf)
                         trans.Elements.SetName("/Type", "/Trans")
                         trans.Elements.SetName("/S", If(style = PXC_TransitionStyle.TransitionStyle_Replace, "/R", "/" & style.ToString().Substring(16)))
                         trans.Elements.SetReal("/D", durationMs / 1000)
                         Select Case style
                             Case PXC_TransitionStyle.TransitionStyle_Split
                                 trans.Elements.SetName("/Dm", If(a = 0, "/H", "/V"))
                                 trans.Elements.SetName("/M", If(b = 0, "/I", "/O"))
                             Case PXC_TransitionStyle.TransitionStyle_Blinds
                                 trans.Elements.SetName("/Dm", If(a = 0, "/H", "/V"))
                             Case PXC_TransitionStyle.TransitionStyle_Box
                                 trans.Elements.SetName("/M", If(b = 0, "/I", "/O"))
                             Case PXC_TransitionStyle.TransitionStyle_Wipe, PXC_TransitionStyle.TransitionStyle_Glitter
                                 trans.Elements.SetInteger("/Di", {0, 90, 180, 270, 315}(a))
                         End Select
                         p.PdfPage.Elements("/Trans") = trans
                     End Sub)
    End Function

    ' The viewer shows the page this many seconds before it moves on.
    Public Shared Function PXC_SetPageDuration(ByVal page As Integer, ByVal seconds As Double) As Integer
        Return Guard(Sub() Pages(page).PdfPage.Elements.SetReal("/Dur", seconds))
    End Function

    ' Adds an entry under parent (0: the top level), after its earlier entries, and returns its
    ' handle. style: 1 italic, 2 bold, 3 both.
    Public Shared Function PXC_AddOutlineEntryW(ByVal doc As Integer, ByVal parent As Integer, ByVal after As Integer, ByVal open As Boolean, ByVal pageIndex As Integer, ByVal title As String, ByVal dest As PXC_OutlineDestination, ByVal l As Double, ByVal t As Double, ByVal r As Double, ByVal b As Double, ByVal colour As Integer, ByVal style As Integer) As Integer
        Try
            Dim d = Docs(doc)
            Dim entries = If(parent = 0, d.Pdf.Outlines, CType(Objects(parent), PdfOutline).Outlines)
            Dim entry = entries.Add(title, d.Pdf.Pages(pageIndex), open, CType(style, PdfOutlineStyle), ToXColor(colour))
            entry.PageDestinationType = PdfPageDestinationType.Fit
            If dest = PXC_OutlineDestination.Dest_FitR Then
                entry.PageDestinationType = PdfPageDestinationType.FitR
                entry.Left = Math.Min(l, r) : entry.Right = Math.Max(l, r)
                entry.Bottom = Math.Min(t, b) : entry.Top = Math.Max(t, b)
            End If
            Return NewHandle(d, entry)
        Catch
            Return -1
        End Try
    End Function

    '--- Images, kept as bitmaps and changed on their pixels

    ' Takes the examples' Windows-style relative paths; a metafile is played into a bitmap.
    Public Shared Function PXC_AddImageA(ByVal doc As Integer, ByVal fileName As String, ByRef image As Integer) As Integer
        Try
            Dim d = Docs(doc)
            Dim bmp As Bitmap
            Using src = System.Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(fileName.Replace("\"c, Path.DirectorySeparatorChar))))
                bmp = New Bitmap(src.Width, src.Height)
                Using g = Graphics.FromImage(bmp)
                    g.DrawImage(src, 0, 0, src.Width, src.Height)
                End Using
            End Using
            image = NewHandle(d, bmp)
            Return 0
        Catch
            Return -1
        End Try
    End Function

    Public Shared Function PXC_GetImageDimension(ByVal doc As Integer, ByVal image As Integer, ByRef width As Double, ByRef height As Double) As Integer
        Try
            width = Images(image).Width
            height = Images(image).Height
            Return 0
        Catch
            Return -1
        End Try
    End Function

    ' Places the image with its top-left corner at (l, t).
    Public Shared Function PXC_PlaceImage(ByVal page As Integer, ByVal image As Integer, ByVal l As Double, ByVal t As Double, ByVal w As Double, ByVal h As Double) As Integer
        Return Guard(Sub()
                         Dim p = Pages(page), png As New MemoryStream()
                         Images(image).Save(png, ImageFormat.Png)
                         png.Position = 0
                         Dim x = XImage.FromStream(png)
                         Upright(p, l, t, Sub() p.Gfx.DrawImage(x, 0, 0, w, h))
                     End Sub)
    End Function

    ' Gives every pixel what change returns for it.
    Private Shared Function EachPixel(ByVal image As Integer, ByVal change As Func(Of Integer, Integer, Color, Color)) As Integer
        Return Guard(Sub()
                         Dim bmp = Images(image)
                         For y = 0 To bmp.Height - 1
                             For x = 0 To bmp.Width - 1
                                 bmp.SetPixel(x, y, change(x, y, bmp.GetPixel(x, y)))
                             Next
                         Next
                     End Sub)
    End Function

    Private Shared Function Luminance(ByVal c As Color) As Double
        Return 0.299 * c.R + 0.587 * c.G + 0.114 * c.B
    End Function

    Public Shared Function PXC_MakeImageGrayscale(ByVal doc As Integer, ByVal image As Integer) As Integer
        Return EachPixel(image, Function(x, y, c)
                                    Dim v = CInt(Luminance(c))
                                    Return Color.FromArgb(c.A, v, v, v)
                                End Function)
    End Function

    ' Reduces the image to that many gray levels; with dither the rounding error of each pixel
    ' is spread over its neighbours (Floyd-Steinberg).
    Public Shared Function PXC_ReduceImageColors(ByVal doc As Integer, ByVal image As Integer, ByVal colours As Integer, ByVal opt1 As Boolean, ByVal dither As Boolean, ByVal opt2 As Boolean) As Integer
        Dim err(,) As Double
        Try
            err = New Double(Images(image).Width + 1, Images(image).Height) {}
        Catch
            Return -1
        End Try
        Dim levelStep = 255 / (colours - 1)
        Return EachPixel(image, Function(x, y, c)
                                    Dim v = Luminance(c) + err(x + 1, y)
                                    Dim q = Math.Max(0, Math.Min(255, Math.Round(v / levelStep) * levelStep))
                                    If dither Then
                                        Dim e = v - q
                                        err(x + 2, y) += e * 7 / 16
                                        err(x, y + 1) += e * 3 / 16
                                        err(x + 1, y + 1) += e * 5 / 16
                                        err(x + 2, y + 1) += e / 16
                                    End If
                                    Return Color.FromArgb(c.A, CInt(q), CInt(q), CInt(q))
                                End Function)
    End Function

    ' quality 0 takes the nearest pixel; higher values interpolate.
    Public Shared Function PXC_ScaleImage(ByVal doc As Integer, ByVal image As Integer, ByVal width As Integer, ByVal height As Integer, ByVal reserved As Integer, ByVal quality As Integer) As Integer
        Return Guard(Sub()
                         Dim src = Images(image), bmp As New Bitmap(width, height)
                         Using g = Graphics.FromImage(bmp)
                             g.InterpolationMode = If(quality = 0, InterpolationMode.NearestNeighbor, InterpolationMode.HighQualityBicubic)
                             g.DrawImage(src, 0, 0, width, height)
                         End Using
                         Objects(image) = bmp
                         src.Dispose()
                     End Sub)
    End Function

    ' rc is in pixels from the image's top left.
    Public Shared Function PXC_CropImage(ByVal doc As Integer, ByVal image As Integer, ByVal rc As RECT) As Integer
        Return Guard(Sub()
                         Dim src = Images(image)
                         Objects(image) = src.Clone(Rectangle.FromLTRB(rc.left, rc.top, rc.right, rc.bottom), src.PixelFormat)
                         src.Dispose()
                     End Sub)
    End Function

    ' The mask's light parts show the image, its dark parts hide it.
    Public Shared Function PXC_SetImageMask(ByVal doc As Integer, ByVal image As Integer, ByVal mask As Integer) As Integer
        Dim m As Bitmap
        Try
            m = New Bitmap(Images(mask), Images(image).Size)
        Catch
            Return -1
        End Try
        Return EachPixel(image, Function(x, y, c) Color.FromArgb(CInt(Luminance(m.GetPixel(x, y))), c))
    End Function

    ' Pixels of this colour become transparent.
    Public Shared Function PXC_SetImageTransColor(ByVal doc As Integer, ByVal image As Integer, ByVal colour As Integer) As Integer
        Dim key = ToXColor(colour)
        Return EachPixel(image, Function(x, y, c) If(c.R = key.R AndAlso c.G = key.G AndAlso c.B = key.B, Color.Transparent, c))
    End Function
End Class
