Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents chkRun As System.Windows.Forms.CheckBox
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoCS As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPageDur As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPageTrans As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOutlines As System.Windows.Forms.RadioButton
    Friend WithEvents rdoWater As System.Windows.Forms.RadioButton
    Friend WithEvents rdoImages As System.Windows.Forms.RadioButton
    Friend WithEvents rdoText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStrokes As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFilling As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPolygons As System.Windows.Forms.RadioButton
    Friend WithEvents rdoArcs As System.Windows.Forms.RadioButton
    Friend WithEvents btnDstFile As System.Windows.Forms.Button
    Friend WithEvents txtDstFile As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog

#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.chkRun = New System.Windows.Forms.CheckBox()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoCS = New System.Windows.Forms.RadioButton()
        Me.rdoPageDur = New System.Windows.Forms.RadioButton()
        Me.rdoPageTrans = New System.Windows.Forms.RadioButton()
        Me.rdoOutlines = New System.Windows.Forms.RadioButton()
        Me.rdoWater = New System.Windows.Forms.RadioButton()
        Me.rdoImages = New System.Windows.Forms.RadioButton()
        Me.rdoText = New System.Windows.Forms.RadioButton()
        Me.rdoStrokes = New System.Windows.Forms.RadioButton()
        Me.rdoFilling = New System.Windows.Forms.RadioButton()
        Me.rdoPolygons = New System.Windows.Forms.RadioButton()
        Me.rdoArcs = New System.Windows.Forms.RadioButton()
        Me.btnDstFile = New System.Windows.Forms.Button()
        Me.txtDstFile = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()


        Me.btnCancel.Location = New System.Drawing.Point(360, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"

        Me.btnOK.Location = New System.Drawing.Point(280, 296)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"

        Me.btnAbout.Location = New System.Drawing.Point(16, 296)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 7
        Me.btnAbout.Text = "About"

        Me.chkRun.Location = New System.Drawing.Point(8, 248)
        Me.chkRun.Name = "chkRun"
        Me.chkRun.Size = New System.Drawing.Size(272, 24)
        Me.chkRun.TabIndex = 6
        Me.chkRun.Text = "Run default PDF viewer after completion"

        Me.groupBox1.Controls.Add(Me.rdoCS)
        Me.groupBox1.Controls.Add(Me.rdoPageDur)
        Me.groupBox1.Controls.Add(Me.rdoPageTrans)
        Me.groupBox1.Controls.Add(Me.rdoOutlines)
        Me.groupBox1.Controls.Add(Me.rdoWater)
        Me.groupBox1.Controls.Add(Me.rdoImages)
        Me.groupBox1.Controls.Add(Me.rdoText)
        Me.groupBox1.Controls.Add(Me.rdoStrokes)
        Me.groupBox1.Controls.Add(Me.rdoFilling)
        Me.groupBox1.Controls.Add(Me.rdoPolygons)
        Me.groupBox1.Controls.Add(Me.rdoArcs)
        Me.groupBox1.Location = New System.Drawing.Point(8, 8)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(432, 176)
        Me.groupBox1.TabIndex = 5
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Choose example"

        Me.rdoCS.Location = New System.Drawing.Point(16, 144)
        Me.rdoCS.Name = "rdoCS"
        Me.rdoCS.Size = New System.Drawing.Size(208, 24)
        Me.rdoCS.TabIndex = 5
        Me.rdoCS.Text = "Coordinate System Transformation"

        Me.rdoPageDur.Location = New System.Drawing.Point(288, 120)
        Me.rdoPageDur.Name = "rdoPageDur"
        Me.rdoPageDur.Size = New System.Drawing.Size(104, 24)
        Me.rdoPageDur.TabIndex = 10
        Me.rdoPageDur.Text = "Page Durations"

        Me.rdoPageTrans.Location = New System.Drawing.Point(288, 96)
        Me.rdoPageTrans.Name = "rdoPageTrans"
        Me.rdoPageTrans.Size = New System.Drawing.Size(112, 24)
        Me.rdoPageTrans.TabIndex = 9
        Me.rdoPageTrans.Text = "Page Transitions"

        Me.rdoOutlines.Location = New System.Drawing.Point(288, 72)
        Me.rdoOutlines.Name = "rdoOutlines"
        Me.rdoOutlines.Size = New System.Drawing.Size(120, 24)
        Me.rdoOutlines.TabIndex = 8
        Me.rdoOutlines.Text = "Document Outlines"

        Me.rdoWater.Location = New System.Drawing.Point(288, 48)
        Me.rdoWater.Name = "rdoWater"
        Me.rdoWater.Size = New System.Drawing.Size(104, 24)
        Me.rdoWater.TabIndex = 7
        Me.rdoWater.Text = "Watermarks"

        Me.rdoImages.Location = New System.Drawing.Point(288, 24)
        Me.rdoImages.Name = "rdoImages"
        Me.rdoImages.Size = New System.Drawing.Size(136, 24)
        Me.rdoImages.TabIndex = 6
        Me.rdoImages.Text = "Images and Metafiles"

        Me.rdoText.Location = New System.Drawing.Point(16, 120)
        Me.rdoText.Name = "rdoText"
        Me.rdoText.Size = New System.Drawing.Size(112, 24)
        Me.rdoText.TabIndex = 4
        Me.rdoText.Text = "Text and Fonts"

        Me.rdoStrokes.Location = New System.Drawing.Point(16, 96)
        Me.rdoStrokes.Name = "rdoStrokes"
        Me.rdoStrokes.Size = New System.Drawing.Size(104, 24)
        Me.rdoStrokes.TabIndex = 3
        Me.rdoStrokes.Text = "Strokes"

        Me.rdoFilling.Location = New System.Drawing.Point(16, 72)
        Me.rdoFilling.Name = "rdoFilling"
        Me.rdoFilling.Size = New System.Drawing.Size(128, 24)
        Me.rdoFilling.TabIndex = 2
        Me.rdoFilling.Text = "Filling and patterns"

        Me.rdoPolygons.Location = New System.Drawing.Point(16, 48)
        Me.rdoPolygons.Name = "rdoPolygons"
        Me.rdoPolygons.Size = New System.Drawing.Size(144, 24)
        Me.rdoPolygons.TabIndex = 1
        Me.rdoPolygons.Text = "Polygons and Curves"

        Me.rdoArcs.Location = New System.Drawing.Point(16, 24)
        Me.rdoArcs.Name = "rdoArcs"
        Me.rdoArcs.Size = New System.Drawing.Size(104, 24)
        Me.rdoArcs.TabIndex = 0
        Me.rdoArcs.Text = "Arcs"

        Me.btnDstFile.Location = New System.Drawing.Point(364, 208)
        Me.btnDstFile.Name = "btnDstFile"
        Me.btnDstFile.Size = New System.Drawing.Size(75, 23)
        Me.btnDstFile.TabIndex = 12
        Me.btnDstFile.Text = "Browse..."

        Me.txtDstFile.Location = New System.Drawing.Point(95, 208)
        Me.txtDstFile.Name = "txtDstFile"
        Me.txtDstFile.ReadOnly = True
        Me.txtDstFile.Size = New System.Drawing.Size(264, 20)
        Me.txtDstFile.TabIndex = 11

        Me.label1.Location = New System.Drawing.Point(7, 208)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(88, 16)
        Me.label1.TabIndex = 10
        Me.label1.Text = "Destination file:"


        Me.saveFileDlg.Filter = "PDF files (*.pdf)|*.pdf"

        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(446, 335)
        Me.Controls.Add(Me.btnDstFile)
        Me.Controls.Add(Me.txtDstFile)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.chkRun)
        Me.Controls.Add(Me.groupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.Text = "PDF-XChange 4.0 SDK Examples"
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
