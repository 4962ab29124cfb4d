Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_text

    Public Shared Function Ex_Text(ByVal pdf As Integer) As Integer
        Dim rv, pg, pda, f, s As Integer
        Dim t As Double
        Dim fonts As String() = {"Arial", "Times New Roman", "Courier New"}
        Dim styles As String() = {"Regular", "Italic", "Bold"}
        Dim sizes As Double() = {10, 14, 20, 28}
        Dim clrs As Integer() = {black, red, green, blue}

        rv = PXC_AddPage(pdf, PW, PH, pg)
        If IS_DS_FAILED(rv) Then Return rv

        pda = pg
        MainTitle(pdf, pda, "TEXT & FONTS", PW, PH)

        ' Each family in the styles 0 (regular), 1 (italic) and 2 (bold).
        t = PH - I2L(1.2)
        For f = 0 To 2
            For s = 0 To 2
                PXC_SetFont(pda, fonts(f), P2L(16), s)
                PXC_TextOut(pda, I2L(1), t, fonts(f) & " " & styles(s))
                t -= I2L(0.4)
            Next
            t -= I2L(0.2)
        Next

        ' One family at growing sizes, each in its own colour.
        For s = 0 To 3
            PXC_SetFillColor(pda, clrs(s))
            ' s Mod 3 cycles through the families, so the fourth line uses Arial again. The drop
            ' after each line is 1.4 times its size, for example 28 pt after the 20 pt line.
            PXC_SetFont(pda, fonts(s Mod 3), P2L(sizes(s)), 3)
            PXC_TextOut(pda, I2L(1), t, sizes(s) & " pt bold italic")
            t -= P2L(sizes(s)) * 1.4
        Next

        Return 0
    End Function
End Class
