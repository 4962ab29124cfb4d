' Builds a run of pages, each showing the name of a page transition style and carrying that
' transition, with backgrounds alternating between gray and white. Ex_Trans_BegPage creates, fills
' and labels each page and returns its handle. Ex_Trans_P1 passes that handle straight to
' PXC_SetPageTransition.
Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_page_trans
    ''' <summary>
    ''' Shared index into the two background colors, flipped after every page. Starting at 1 makes
    ''' the first page white, and the value carries over between calls.
    ''' </summary>
    Private Shared i As Integer = 1

    ''' <summary>
    ''' Returns the new page handle, or 0 if the page could not be added. res is written only when
    ''' it is positive on entry: it gets the failure status on error and 0 on success. Callers here
    ''' pass 0, so nothing is reported back.
    ''' </summary>
    Public Shared Function Ex_Trans_BegPage(ByVal pdf As Integer, ByVal txt As String, ByRef res As Integer) As Integer
        Dim rv, pg, pda As Integer
        Dim re As PXC_RectF
        Dim w, h As Double

        Dim clrs As Integer()
        clrs = New Integer() {Common.RGB(192, 192, 192), white}

        w = PW / 2 : h = PH / 2
        pg = 0
        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then
            If res > 0 Then
                res = rv
            End If
            Return 0
        End If

        pda = pg

        re.left = 0 : re.right = PW
        re.bottom = 0 : re.top = PH

        ' Fills the whole page rectangle with the current background color before the label is
        ' drawn on top.
        PXC_Rect(pda, 0, PH, PW, 0)
        PXC_SetFillColor(pda, clrs(i))
        PXC_FillPath(pda, False, False, PXC_FillRule.FillRule_Winding)

        ' The label is centered on the page middle, raised by P2L(9).
        Title(pdf, pda, w, h + P2L(9), txt, P2L(18))

        i = (i + 1) Mod 2
        If res > 0 Then
            res = 0
        End If

        Return pg
    End Function

    Public Shared Function Ex_Trans_P1(ByVal pdf As Integer) As Integer
        Dim rv, n As Integer, txt As String
        Dim tr() As String = {"Transition_WDir_LeftToRight", "Transition_WDir_BottomToTop", "Transition_WDir_RightToLeft", "Transition_WDir_TopToBottom", "Transition_GDir_TopLeftToBottomRigth"}

        rv = Ex_Trans_BegPage(pdf, "TRANS_REPLACE", 0)

        ' Every animated style below uses 2000 as the third argument. As the page labels show, the
        ' fourth is 0 for horizontal and 1 for vertical, and the fifth is 0 for in and 2 for out.
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Replace, 0, 0, 0)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Split [Transition_Dim_Horizontal, Transition_Motion_In]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Split, 2000, 0, 0)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Split [Transition_Dim_Horizontal, Transition_Motion_Out]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Split, 2000, 0, 2)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Split [Transition_Dim_Vertical, Transition_Motion_In]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Split, 2000, 1, 0)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Split [Transition_Dim_Vertical, Transition_Motion_Out]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Split, 2000, 1, 2)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Blinds [Transition_Dim_Horizontal]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Blinds, 2000, 0, 0)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Blinds [Transition_Dim_Vertical]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Blinds, 2000, 1, 0)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Box [Transition_Motion_In]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Box, 2000, 0, 0)

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Box [Transition_Motion_Out]", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Box, 2000, 0, 2)

        ' Wipe uses n directly as the direction index, in the order of the tr names.
        For n = 0 To 4
            txt = "TransitionStyle_Wipe [" + tr(n) + "]"
            rv = Ex_Trans_BegPage(pdf, txt, 0)
            PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Wipe, 2000, n, 0)
        Next

        rv = Ex_Trans_BegPage(pdf, "TransitionStyle_Dissolve", 0)
        PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Dissolve, 2000, 0, 0)

        For n = 0 To 4
            ' Assigning to the loop variable skips indices 1 and 2, so Glitter pages are made only
            ' for n = 0, 3 and 4.
            If n = 1 Then n = 3
            txt = "TransitionStyle_Glitter [" + tr(n) + "]"
            rv = Ex_Trans_BegPage(pdf, txt, 0)
            PXC_SetPageTransition(rv, PXC_TransitionStyle.TransitionStyle_Glitter, 2000, n, 0)
        Next

        Return 0
    End Function

    Public Shared Function Ex_Transition(ByVal pdf As Integer) As Integer
        Ex_Transition = Ex_Trans_P1(pdf)
    End Function
End Class
