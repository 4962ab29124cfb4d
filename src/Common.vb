Imports PDFXC.PDFXC_Funcs

''' <summary>
''' Helpers shared by the examples: the page size, units, colours, status tests and titles.
''' </summary>
Public Class Common
    ' A Letter page, 8.5 by 11 inches, in points.
    Public Const PW As Double = 612
    Public Const PH As Double = 792

    Public Shared ReadOnly black As Integer = RGB(0, 0, 0)
    Public Shared ReadOnly white As Integer = RGB(255, 255, 255)
    Public Shared ReadOnly lightgray As Integer = RGB(220, 220, 220)
    Public Shared ReadOnly red As Integer = RGB(220, 20, 60)
    Public Shared ReadOnly green As Integer = RGB(34, 139, 34)
    Public Shared ReadOnly blue As Integer = RGB(30, 80, 200)
    Public Shared ReadOnly khaki As Integer = RGB(240, 230, 140)

    ''' <summary>Inches to points.</summary>
    Public Shared Function I2L(ByVal inches As Double) As Double
        Return inches * 72
    End Function

    ''' <summary>Points to the library's unit, which is the point.</summary>
    Public Shared Function P2L(ByVal points As Double) As Double
        Return points
    End Function

    ''' <summary>A colour as the library takes it: red in the low byte, then green, then blue.</summary>
    Public Shared Function RGB(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        Return r Or (g << 8) Or (b << 16)
    End Function

    Public Shared Function IS_DS_FAILED(ByVal status As Integer) As Boolean
        Return status < 0
    End Function

    Public Shared Function IS_DS_SUCCESSFUL(ByVal status As Integer) As Boolean
        Return status >= 0
    End Function

    ''' <summary>
    ''' The page's heading, centred at its top.
    ''' </summary>
    Public Shared Sub MainTitle(ByVal pdf As Integer, ByVal page As Integer, ByVal text As String, ByVal pw As Double, ByVal ph As Double)
        Center(page, pw / 2, ph - I2L(0.4), text, P2L(20), 2)
    End Sub

    ''' <summary>
    ''' A caption centred on x with its top at y.
    ''' </summary>
    Public Shared Sub Title(ByVal pdf As Integer, ByVal page As Integer, ByVal x As Double, ByVal y As Double, ByVal text As String, ByVal size As Double)
        Center(page, x, y, text, size, 0)
    End Sub

    ''' <summary>
    ''' Black Arial text of the size and style (2 bold), centred on x with its top at y; the
    ''' page's own font and colour are kept.
    ''' </summary>
    Private Shared Sub Center(ByVal page As Integer, ByVal x As Double, ByVal y As Double, ByVal text As String, ByVal size As Double, ByVal style As Integer)
        Dim w As Double
        PXC_SaveState(page)
        PXC_SetFont(page, "Arial", size, style)
        PXC_SetFillColor(page, black)
        PXC_GetTextWidth(page, text, w)
        PXC_TextOut(page, x - w / 2, y, text)
        PXC_RestoreState(page)
    End Sub
End Class
