' Draws two large frames, each holding three labelled boxes, and builds a bookmark tree whose
' entries jump to those areas. The tree has a root, one entry per frame and one child per box.
' Handles returned by PXC_AddOutlineEntryW are kept in outA for the root and outB for the current
' frame so later entries can nest under them. Ex_Outlines sets the outline page mode before
' building the page.
Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_outlines

    Public Shared Function Ex_Outlines_P1(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda As Integer
        Dim outA, outB, outC, outBI As Integer
        Dim l, t, l1, h, w1, h1 As Double
        Dim re, relbox As PXC_RectF

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        ' l1 and h are a frame's width and height. w1 splits the frame width, less I2L(2), into
        ' three equal box widths. h1 leaves I2L(0.5) above and below each box.
        l1 = PW - I2L(2)
        h = PH / 2 - I2L(2)
        w1 = (l1 - I2L(2)) / 3
        h1 = h - I2L(1)

        l = I2L(1)
        t = PH - I2L(1)

        re.left = l : re.top = t
        re.right = l + l1 : re.bottom = re.top - h

        relbox.left = l + I2L(0.5)
        relbox.top = t - I2L(0.5)
        relbox.right = relbox.left + w1
        relbox.bottom = relbox.top - (h - I2L(1))

        outA = 0 : outB = 0
        outBI = 1

        ' The root uses Dest_Page with zero coordinates. The frame and box entries use Dest_FitR
        ' with their own rectangle, so choosing one fits that area in view.
        outA = PXC_AddOutlineEntryW(pdf, outA, outB, True, 0, "Root Element", PXC_OutlineDestination.Dest_Page, 0, 0, 0, 0, black, 0)

        PXC_Rect(pda, l, t, l + l1, t - h)
        PXC_StrokePath(pda, False)

        ' outB still holds 0 for the first frame; for the second frame it holds the first frame's
        ' handle.
        outB = PXC_AddOutlineEntryW(pdf, outA, outB, True, 0, "Std. Element", PXC_OutlineDestination.Dest_FitR, l, t, l + l1, t - h, black, 0)

        PXC_Rect(pda, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1)
        PXC_StrokePath(pda, False)
        Title(pdf, pda, relbox.left + w1 / 2, relbox.top - h1 / 2, "BOLD", P2L(15))
        ' Box entries nest under the current frame outB. The last argument is 0 for frames and 2,
        ' 1 and 3 for boxes, matching the Bold, Italic and Bold-Italic names.
        outC = PXC_AddOutlineEntryW(pdf, outB, outBI, True, 0, "Bold", PXC_OutlineDestination.Dest_FitR, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1, black, 2)

        ' Each following box moves right by one box width plus the I2L(0.5) gap.
        relbox.left += w1 + I2L(0.5)
        PXC_Rect(pda, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1)
        PXC_StrokePath(pda, False)
        Title(pdf, pda, relbox.left + w1 / 2, relbox.top - h1 / 2, "ITALIC", P2L(15))
        outC = PXC_AddOutlineEntryW(pdf, outB, outBI, True, 0, "Italic", PXC_OutlineDestination.Dest_FitR, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1, black, 1)

        relbox.left += w1 + I2L(0.5)
        PXC_Rect(pda, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1)
        PXC_StrokePath(pda, False)
        Title(pdf, pda, relbox.left + w1 / 2, relbox.top - h1 / 2, "Bold-Italic", P2L(15))
        outC = PXC_AddOutlineEntryW(pdf, outB, outBI, True, 0, "Bold-Italic", PXC_OutlineDestination.Dest_FitR, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1, black, 3)

        ' The second frame starts I2L(1) below the first, and relbox returns to the first box
        ' position.
        t = t - h - I2L(1)
        relbox.left = l + I2L(0.5)
        relbox.top = t - I2L(0.5)

        PXC_Rect(pda, l, t, l + l1, t - h)
        PXC_StrokePath(pda, False)
        ' This frame and its children pass khaki instead of black, matching the filled boxes.
        outB = PXC_AddOutlineEntryW(pdf, outA, outB, True, 0, "Colored Element", PXC_OutlineDestination.Dest_FitR, l, t, l + l1, t - h, khaki, 0)

        ' The fill color is set once and reused by all three filled boxes.
        PXC_SetFillColor(pda, khaki)
        PXC_Rect(pda, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1)
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, relbox.left + w1 / 2, relbox.top - h1 / 2, "Bold", P2L(15))
        outC = PXC_AddOutlineEntryW(pdf, outB, outBI, True, 0, "Bold", PXC_OutlineDestination.Dest_FitR, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1, khaki, 2)

        relbox.left += w1 + I2L(0.5)
        PXC_Rect(pda, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1)
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, relbox.left + w1 / 2, relbox.top - h1 / 2, "Italic", P2L(15))
        outC = PXC_AddOutlineEntryW(pdf, outB, outBI, True, 0, "Italic", PXC_OutlineDestination.Dest_FitR, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1, khaki, 1)

        relbox.left += w1 + I2L(0.5)
        PXC_Rect(pda, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1)
        PXC_FillPath(pda, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, pda, relbox.left + w1 / 2, relbox.top - h1 / 2, "Bold-Italic", P2L(15))
        outC = PXC_AddOutlineEntryW(pdf, outB, outBI, True, 0, "Bold-Italic", PXC_OutlineDestination.Dest_FitR, relbox.left, relbox.top, relbox.left + w1, relbox.top - h1, khaki, 3)

        ' rv still holds the PXC_AddPage status, which has already passed the failure check.
        Return rv
    End Function

    Public Shared Function Ex_Outlines(ByVal pdf As Integer) As Integer

        ' Its status is not checked.
        PXC_SetPageMode(pdf, PXC_PageMode.PageMode_Outlines)

        Ex_Outlines = Ex_Outlines_P1(pdf)

    End Function
End Class
