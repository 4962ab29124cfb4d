''' <summary>
''' Shows the program's name and version as the assembly gives them.
''' </summary>
Public Class frmAbout

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        lblProduct.Text = Application.ProductName
        lblVersion.Text = "Version " & Application.ProductVersion
    End Sub

End Class
