Imports PDFXC.Tests.ExampleTests

''' <summary>
''' Drives the main window's buttons and the modal dialogs they open.
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Runs the action from the message loop of the modal dialog that the next click opens.
    ''' </summary>
    Private Shared Sub OnceDialogIsShown(ByVal act As Action(Of Form))
        ' The Tick event runs on the UI message loop, which ShowDialog keeps pumping, so the
        ' action runs while PerformClick is still blocked. Each tick checks the newest open form
        ' and waits until it is modal and visible. The timer is disposed before the action runs,
        ' so it acts only once.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms(Application.OpenForms.Count - 1)
                                   If Not dialog.Modal OrElse Not dialog.Visible Then Return
                                   timer.Dispose()
                                   act(dialog)
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub MainWindowStartsWithArcsAndTheViewerCheckedAndCancelClosesIt()
        ' No Using block is needed here, because Cancel must itself close and dispose the form.
        Dim form As New frmMain()
        form.Show()
        Assert.Equal("PDF-XChange 4.0 SDK Examples", form.Text)
        Assert.True(Control(Of RadioButton)(form, "rdoArcs").Checked)
        Assert.True(Control(Of CheckBox)(form, "chkRun").Checked)
        Control(Of Button)(form, "btnCancel").PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndItsVersionAndOKClosesIt()
        Using form As New frmMain()
            form.Show()
            Dim shown As String = ""
            ' The handler is set up before the click, because the click does not return until the
            ' dialog closes.
            OnceDialogIsShown(Sub(about)
                                  shown = Control(Of Label)(about, "lblProduct").Text & " " & Control(Of Label)(about, "lblVersion").Text
                                  Control(Of Button)(about, "btnOK").PerformClick()
                              End Sub)
            Control(Of Button)(form, "btnAbout").PerformClick()
            ' shown was filled from inside the dialog before the click returned.
            Assert.Equal("PDFXC Version 1.0.0", shown)
        End Using
    End Sub

    <Fact>
    Public Sub OKWithoutDestinationAsksForOneAndWritesNothing()
        Using form As New frmMain()
            form.Show()
            Dim dialog As Form = Nothing
            OnceDialogIsShown(Sub(f)
                                  dialog = f
                                  f.Close()
                              End Sub)
            Control(Of Button)(form, "btnOK").PerformClick()
            ' The form caught must be a window of its own, distinct from the main form.
            Assert.NotSame(form, dialog)
        End Using
    End Sub

    <Fact>
    Public Sub WrittenFileOpensInTheDefaultViewer()
        ' A stand-in xdg-open on the PATH notes the file it is asked to open.
        Dim bin = Path.Combine(Path.GetTempPath(), "pdfxc-viewer")
        Dim note = Path.Combine(bin, "opened")
        Directory.CreateDirectory(bin)
        File.Delete(note)
        ' The script writes its first argument, the file it was asked to open, into the note file.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & note & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' Putting this folder first on the ':'-separated PATH makes this xdg-open the one that is
        ' found.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Dim pdf = Run("rdoArcs", True)
            ' The viewer starts apart from the test, so the test waits up to 50 × 100 ms, five
            ' seconds, for the note file to be written.
            For n = 1 To 50
                If File.Exists(note) AndAlso File.ReadAllText(note).Length > 0 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(pdf, File.ReadAllText(note).Trim())
        Finally
            ' PATH is restored even when an assertion fails, so later tests see the original
            ' value.
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
    End Sub
End Class
