''' <summary>
''' Summary description for frmMain.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Win32 import, used by btnOK_Click to change the process working directory so that later
    ''' relative paths resolve against the application's folder.
    ''' </summary>
    Public Declare Function SetCurrentDirectory Lib "kernel32.dll" (ByVal lpPathName As String) As Boolean
    ''' <summary>
    ''' Destination path for the generated PDF. Load sets it to empty, and only an OK result from
    ''' the save dialog replaces it. btnOK_Click refuses to build a document while it is empty.
    ''' </summary>
    Private m_DstFileName As String

    ''' <summary>
    ''' The main entry point for the application
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(My.Forms.frmMain)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnAbout_Click(sender As Object, e As System.EventArgs) Handles btnAbout.Click
        Dim dlg As New frmAbout()
        dlg.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Builds one PDF per click: check the destination, create a document handle, set its info,
    ''' link and compression options, let the selected example draw into it, then write and release
    ''' it.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        Dim nSave As Integer
        Dim hDoc As Integer

        If m_DstFileName.Length = 0 Then
            MessageBox.Show(Me, "Please select destination File")
            Return
        End If

        SetCurrentDirectory(Application.StartupPath)

        ' Create new document
        hDoc = 0
        ' If creation fails, the handler returns without releasing, since no document was made.
        If Common.IS_DS_FAILED(PDFXC_Funcs.PXC_NewDocument(hDoc, "<YOUR REG KEY>", "<YOUR DEV CODE>")) Then
            Return
        End If

        ' Set document properties such as:
        ' document file name, author, subject, keywords, creator 
        PDFXC_Funcs.PXC_SetDocumentInfoA(hDoc, PDFXC_Funcs.PXC_StdInfoField.InfoField_Author, "Example Corp")
        PDFXC_Funcs.PXC_SetDocumentInfoA(hDoc, PDFXC_Funcs.PXC_StdInfoField.InfoField_Title, "PDF-XChange 4.0 Examples")
        PDFXC_Funcs.PXC_SetDocumentInfoA(hDoc, PDFXC_Funcs.PXC_StdInfoField.InfoField_Creator, "PDF-XChange 4.0")
        PDFXC_Funcs.PXC_SetDocumentInfoA(hDoc, PDFXC_Funcs.PXC_StdInfoField.InfoField_Keywords, "PDF-XChange; Examples; 4.0; C#")

        ' Enable Link Analyzer (optional)
        PDFXC_Funcs.PXC_EnableLinkAnalyzer(hDoc, True)

        ' Set Global Compression settings
        PDFXC_Funcs.PXC_SetCompression(hDoc, False, False, PDFXC_Funcs.PXC_CompressionType.ComprType_C_Auto, 75, PDFXC_Funcs.PXC_CompressionType.ComprType_C_Auto, PDFXC_Funcs.PXC_CompressionType.ComprType_C_Auto)

        ' The first checked option in this chain wins. Load checks rdoArcs, so a selection exists
        ' at startup. If none were checked, the document would be written with no example content.
        If rdoArcs.Checked = True Then
            ex_arcs.Ex_Arcs(hDoc)
        ElseIf rdoPolygons.Checked = True Then
            ex_curves.Ex_Curves(hDoc)
        ElseIf rdoFilling.Checked = True Then
            ex_filling.Ex_Filling(hDoc)
        ElseIf rdoStrokes.Checked = True Then
            ex_strokes.Ex_Stroke(hDoc)
        ElseIf rdoText.Checked = True Then
            ex_text.Ex_Text(hDoc)
        ElseIf rdoCS.Checked = True Then
            ex_ctrans.Ex_CTrans(hDoc)
        ElseIf rdoImages.Checked = True Then
            ex_images.Ex_Images(hDoc)
        ElseIf rdoWater.Checked = True Then
            ex_water.Ex_Water(hDoc)
        ElseIf rdoOutlines.Checked = True Then
            ex_outlines.Ex_Outlines(hDoc)
        ElseIf rdoPageTrans.Checked = True Then
            ex_page_trans.Ex_Transition(hDoc)
        ElseIf rdoPageDur.Checked = True Then
            ex_dur.Ex_Dur(hDoc)
        End If

        ' nSave is a flag set passed to the write call. The value 8 is OR-ed in only when chkRun
        ' is checked, so otherwise the flags stay 0.
        nSave = 0
        If chkRun.Checked = True Then
            nSave = nSave Or 8
        End If

        ' The write result is not checked, so the handle is released next whether or not the write
        ' succeeded.
        PDFXC_Funcs.PXC_WriteDocumentExA(hDoc, m_DstFileName, m_DstFileName.Length, nSave, "")

        PDFXC_Funcs.PXC_ReleaseDocument(hDoc)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Start-up defaults: the first example selected, chkRun on, and no destination.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        rdoArcs.Checked = True
        chkRun.Checked = True
        m_DstFileName = ""

    End Sub

    Private Sub btnDstFile_Click(sender As Object, e As System.EventArgs) Handles btnDstFile.Click

        ' Cancelling the dialog keeps any previously chosen destination.
        If (System.Windows.Forms.DialogResult.OK = saveFileDlg.ShowDialog(Me)) Then
            m_DstFileName = saveFileDlg.FileName
            txtDstFile.Text = m_DstFileName
        End If
    End Sub

End Class
