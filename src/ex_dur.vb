Imports PDFXC.PDFXC_Funcs
Imports PDFXC.Common

Public Class ex_dur

    Public Shared Function Ex_Dur(ByVal pdf As Integer) As Integer
        Dim rv, pg, n As Integer

        ' Each page stays on screen for its own number of seconds before the viewer moves on.
        For n = 1 To 4
            rv = 1
            pg = ex_page_trans.Ex_Trans_BegPage(pdf, "THIS PAGE IS SHOWN FOR " & n & " SECOND(S)", rv)
            If IS_DS_FAILED(rv) Then Return rv
            PXC_SetPageDuration(pg, n)
        Next

        Return 0
    End Function
End Class
