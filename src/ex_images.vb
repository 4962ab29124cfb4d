' Builds three demonstration pages of image handling in an open PDF handle. The pages show effects
' applied to a GIF, masking and a transparent color, and a metafile drawn upright and then
' rotated. Each page routine adds its own page and loads files by relative path. It fits each
' image into a cell with MakeProportionalSize, centers it, labels it with Title just below, and
' strokes a frame around it. Ex_Images calls the three pages in order and stops at the first
' failed status.
Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_images
    Const IMG_NAME As String = "..\TestFiles\orig.gif"
    Const IMG_NAME2 As String = "..\TestFiles\rabbit.gif"
    Const MASK_NAME As String = "..\TestFiles\mask.gif"
    Const META_NAME As String = "..\TestFiles\page1.wmf"

    ''' <summary>
    ''' Shrinks one side of the width-by-height box so it matches the source aspect ratio while
    ''' still fitting inside the box. The side with the larger scale ratio is the one cut. Example:
    ''' a 3 by 2 box with a 300 by 100 source gives rH 0.01 and rV 0.02, so height becomes 100*3/300
    ''' = 1 and the result is 3 by 1. A zero source dimension makes the Double division yield
    ''' Infinity or NaN instead of throwing.
    ''' </summary>
    Public Shared Sub MakeProportionalSize(ByRef width As Double, ByRef height As Double, ByVal srcWidth As Double, ByVal srcHeight As Double)
        Dim rH As Double = width / srcWidth, rV As Double = height / srcHeight
        If rH >= rV Then
            width = srcWidth * height / srcHeight
        Else
            height = srcHeight * width / srcWidth
        End If
    End Sub

    ''' <summary>
    ''' Lays out a two-column grid of variants of one GIF. Only a failure of the first load or of
    ''' PXC_AddPage ends the page early. Each later load writes a new handle into imga.
    ''' </summary>
    Public Shared Function Ex_Images_P1(ByVal pdf As Integer) As Integer
        Dim rv As Integer
        Dim pg, pda, imga As Integer
        Dim rc As RECT
        Dim l, t, w, h As Double
        Dim iw, ih As Double

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "IMAGES & METAFILES", PW, PH)

        rv = PXC_AddImageA(pdf, IMG_NAME, imga)
        If IS_DS_FAILED(rv) Then Return rv

        PXC_GetImageDimension(pdf, imga, iw, ih)

        'Original image
        PXC_PlaceImage(pda, imga, I2L(1), PH - I2L(1), I2L(3), I2L(2))
        ' Fits the image into a 3 by 2 cell in I2L units. l adds half the unused width to the
        ' cell's left edge, and t subtracts half the unused height from the cell's top, which is
        ' I2L(1) below PH. The same w and h serve the next five cells because every variant keeps
        ' the source proportions.
        w = I2L(3) : h = I2L(2)
        MakeProportionalSize(w, h, iw, ih)
        l = I2L(1) + (I2L(3) - w) / 2
        t = PH - (I2L(1) + (I2L(2) - h) / 2)

        ' Labels sit I2L(0.1) under the image's bottom edge t - h, centered on the image's middle.
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "ORIGINAL", P2L(13))
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        ' The right-column cell starts at I2L(4.5) instead of I2L(1).
        l = I2L(4.5) + (I2L(3) - w) / 2
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "GRAYSCALED", P2L(13))
        ' The file is reloaded before each effect, so the change is made on a freshly loaded
        ' handle rather than on the one already altered and placed.
        PXC_AddImageA(pdf, IMG_NAME, imga)
        PXC_MakeImageGrayscale(pdf, imga)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        l = I2L(1) + (I2L(3) - w) / 2
        t = PH - (I2L(3.6) + (I2L(2) - h) / 2)
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "COLOR REDUCED TO 2", P2L(13))
        Title(pdf, pda, l + w / 2, t - h - I2L(0.3), "(W/O DITHERING)", P2L(13))
        PXC_AddImageA(pdf, IMG_NAME, imga)
        ' The two reductions differ only in the fifth argument, which the labels tie to dithering
        ' off (False) and on (True).
        PXC_ReduceImageColors(pdf, imga, 2, True, False, True)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        l = I2L(4.5) + (I2L(3) - w) / 2
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "COLOR REDUCED TO 2", P2L(13))
        Title(pdf, pda, l + w / 2, t - h - I2L(0.3), "(WITH DITHERING)", P2L(13))
        PXC_AddImageA(pdf, IMG_NAME, imga)
        PXC_ReduceImageColors(pdf, imga, 2, True, True, True)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        l = I2L(1) + (I2L(3) - w) / 2
        t = PH - (I2L(6.5) + (I2L(2) - h) / 2)

        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "DOWNSCALED TWICE (NO QUALITY)", P2L(13))
        PXC_AddImageA(pdf, IMG_NAME, imga)
        ' Halves the pixel dimensions but places the result in the same w by h box, so it appears
        ' at the same size with fewer pixels. Only the last argument differs from the next call,
        ' and the labels call 0 no quality and 2 quality. CInt rounds exact halves to the even
        ' integer.
        PXC_ScaleImage(pdf, imga, CInt(iw / 2), CInt(ih / 2), -1, 0)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        l = I2L(4.5) + (I2L(3) - w) / 2
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "DOWNSCALED TWICE (QUALITY)", P2L(13))
        PXC_AddImageA(pdf, IMG_NAME, imga)
        PXC_ScaleImage(pdf, imga, CInt(iw / 2), CInt(ih / 2), -1, 2)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        ' The cropped image is shown at half the cell size and centered across the full PW width.
        w = w / 2 : h = h / 2
        l = (PW - w) / 2
        t = PH - (I2L(9.2) + (I2L(1) - h) / 2)

        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "CROPPED IMAGE", P2L(13))
        PXC_AddImageA(pdf, IMG_NAME, imga)
        ' Keeps the central half of each dimension. For example, a 200 by 100 image gives the
        ' rectangle 50,25 to 150,75, a 100 by 50 region with the source proportions, which is why
        ' the halved w and h still fit it.
        rc.left = CInt(iw / 4)
        rc.top = CInt(ih / 4)
        rc.right = CInt(iw - iw / 4)
        rc.bottom = CInt(ih - ih / 4)
        PXC_CropImage(pdf, imga, rc)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        Return 0
    End Function

    ''' <summary>
    ''' Shows an image, a mask, the image with that mask applied, and a second image with one color
    ''' made transparent.
    ''' </summary>
    Public Shared Function Ex_Images_P2(ByVal pdf As Integer) As Integer
        Dim rv As Integer
        Dim pg, pda, imga, imgb As Integer
        Dim l, t, w, h, iw, ih As Double

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "IMAGES & METAFILES", PW, PH)

        imga = 0 : imgb = 0
        rv = PXC_AddImageA(pdf, IMG_NAME, imga)
        If IS_DS_FAILED(rv) Then Return rv

        rv = PXC_AddImageA(pdf, MASK_NAME, imgb)
        If IS_DS_FAILED(rv) Then Return rv

        PXC_SetLineWidth(pda, P2L(1))
        PXC_GetImageDimension(pdf, imga, iw, ih)

        'Original image
        w = I2L(3) : h = I2L(2)
        MakeProportionalSize(w, h, iw, ih)
        l = I2L(1) + (I2L(3) - w) / 2
        t = PH - (I2L(1) + (I2L(2) - h) / 2)
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "ORIGINAL", P2L(13))
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        'Mask image
        l = I2L(4.5) + (I2L(3) - w) / 2
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "MASK", P2L(13))
        PXC_PlaceImage(pda, imgb, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        'Masked Image
        l = PW / 2 - w / 2
        t = PH - (I2L(4) + (I2L(2) - h) / 2)
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "MASKED IMAGE", P2L(13))
        ' Both files are reloaded so the mask is set on fresh handles, separate from the unmasked
        ' original placed above.
        PXC_AddImageA(pdf, IMG_NAME, imga)
        PXC_AddImageA(pdf, MASK_NAME, imgb)
        PXC_SetImageMask(pdf, imga, imgb)
        PXC_PlaceImage(pda, imga, l, t, w, h)
        PXC_Rect(pda, l, t, l + w, t - h)
        PXC_StrokePath(pda, False)

        'Trans Image
        l = I2L(1) + (I2L(3) - w) / 2
        t = PH - (I2L(7) + (I2L(2) - h) / 2)

        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "ORIGINAL IMAGE", P2L(13))
        ' The second image is optional. If it fails to load, the rest of this row is skipped and
        ' the return value is unchanged; only the ORIGINAL IMAGE label has already been drawn.
        If IS_DS_SUCCESSFUL(PXC_AddImageA(pdf, IMG_NAME2, imga)) Then
            PXC_GetImageDimension(pdf, imga, iw, ih)
            ' Refits the cell size to the second image's own dimensions.
            w = I2L(3) : h = I2L(2)
            MakeProportionalSize(w, h, iw, ih)
            PXC_PlaceImage(pda, imga, l, t, w, h)
            PXC_Rect(pda, l, t, l + w, t - h)
            PXC_StrokePath(pda, False)

            l = I2L(4.5) + (I2L(3) - w) / 2
            t = PH - (I2L(7) + (I2L(2) - h) / 2)
            Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "IMAGE WITH TRANSPARENT COLOR", P2L(13))
            PXC_AddImageA(pdf, IMG_NAME2, imga)
            ' Pixels of this exact RGB color are marked as the transparent color.
            PXC_SetImageTransColor(pdf, imga, Common.RGB(105, 102, 111))
            PXC_PlaceImage(pda, imga, l, t, w, h)
            PXC_Rect(pda, l, t, l + w, t - h)
            PXC_StrokePath(pda, False)
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Draws a metafile at full PW width, then again rotated 90 degrees in the space left below it.
    ''' </summary>
    Public Shared Function Ex_Images_P3(ByVal pdf As Integer) As Integer
        Dim rv As Integer
        Dim pg, pda, imga As Integer
        Dim l, t, w, h As Double

        Dim iw, ih As Double

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "IMAGES & METAFILES", PW, PH)

        'Original image
        imga = 0
        rv = PXC_AddImageA(pdf, META_NAME, imga)
        If IS_DS_FAILED(rv) Then Return rv

        ' The box is PW wide and I2L(5) tall. MakeProportionalSize shrinks one side, and l centers
        ' the result horizontally.
        w = PW : h = I2L(5)
        PXC_GetImageDimension(pdf, imga, iw, ih)
        MakeProportionalSize(w, h, iw, ih)
        l = (PW - w) / 2
        t = PH - I2L(1)
        Title(pdf, pda, l + w / 2, t - h - I2L(0.1), "ORIGINAL", P2L(13))
        PXC_PlaceImage(pda, imga, l, t, w, h)

        'Rotated metafile
        h = t - h - I2L(0.1) - P2L(13) - I2L(1)
        w = PW
        ' Width and height are passed swapped because after the 90 degree turn the image's width
        ' runs vertically. So h limits iw and w limits ih.
        MakeProportionalSize(h, w, iw, ih)
        l = (PW - w) / 2
        t = I2L(0.7)

        ' The translate and rotate are bracketed by save and restore so the following Title is
        ' drawn in unrotated coordinates.
        PXC_SaveState(pda)

        PXC_CS_Translate(pda, l, t)
        PXC_CS_Rotate(pda, 90)
        ' In the rotated system the image sits at the new origin, with h as its width and w as its
        ' height.
        PXC_PlaceImage(pda, imga, 0, 0, h, w)

        PXC_RestoreState(pda)

        Title(pdf, pda, PW / 2, t - I2L(0.1), "ROTATED METAFILE", P2L(13))

        Return 0
    End Function

    ''' <summary>
    ''' Runs the three pages in order and returns the first failed status or the third page's
    ''' result, carried in the function-name variable.
    ''' </summary>
    Public Shared Function Ex_Images(ByVal pdf As Integer) As Integer
        Ex_Images = Ex_Images_P1(pdf)
        If IS_DS_FAILED(Ex_Images) Then Return Ex_Images

        Ex_Images = Ex_Images_P2(pdf)
        If IS_DS_FAILED(Ex_Images) Then Return Ex_Images

        Ex_Images = Ex_Images_P3(pdf)
    End Function
End Class
