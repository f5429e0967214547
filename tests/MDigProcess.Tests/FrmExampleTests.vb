Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Matrox.ActiveMIL
Imports Xunit

''' <summary>Drives frmExample as its Sub Main does: the form shown, Next pressed as Enter presses
''' it (cmdNext is the form's AcceptButton), and the message loop pumped in between.</summary>
Public Class FrmExampleTests

    Private Shared Sub Pump(ByVal milliseconds As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        While clock.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    Private Shared Sub PressNext(ByVal form As frmExample)
        form.AcceptButton.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheLiveGrabAtTheDigitizersScaledSize()
        Using form As New frmExample()
            form.Show()
            Assert.Equal("Step 1:", form.lblStep.Text)
            Assert.Equal(New Drawing.Size(320, 240), form.Display.Size)
            Assert.Equal(320 * 240, form.ImageBuffer.Pixels.Length)
            Dim before As Byte() = CType(form.ImageBuffer.Pixels.Clone(), Byte())
            Pump(200)
            Assert.NotEqual(before, form.ImageBuffer.Pixels)
        End Using
    End Sub

    <Fact>
    Public Sub NextProcessesFramesIntoTwentyBuffersStampedThenInverted()
        Using form As New frmExample()
            form.Show()
            Dim processed As Byte() = Nothing
            Dim images As IImage() = CType(GetType(frmExample).GetField("ProcessImages", _
                BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), IImage())
            ' Runs after the form's own handler, so the buffer is already stamped and inverted.
            AddHandler form.Digitizer.ProcessModifiedImage, _
                Sub(sender, e) processed = CType(images(e.imageIndex), AxMatrox.ActiveMIL.AxMImage).Pixels.Clone()
            PressNext(form)
            Pump(300)

            Assert.Equal(20, images.Count(Function(image) image IsNot Nothing))
            Assert.StartsWith("Processing in progress.", form.lblComment.Text)
            ' A grabbed frame is a ramp that rises by one level a pixel to the right and down;
            ' inverted, it falls. Only the stamp at the top-left may differ from that, in black.
            Dim corner As Integer = processed(processed.Length - 1), stamped As Integer = 0
            For y As Integer = 0 To 239
                For x As Integer = 0 To 319
                    If processed(y * 320 + x) = ((corner + 319 - x + 239 - y) And 255) Then Continue For
                    Assert.True(x < 60 AndAlso y < 30 AndAlso processed(y * 320 + x) = 0, $"pixel ({x}, {y})")
                    stamped += 1
                Next
            Next
            Assert.True(stamped > 0)
        End Using
    End Sub

    <Fact>
    Public Sub NextAgainReportsTheFramesProcessedAndTheirRate()
        Using form As New frmExample()
            form.Show()
            PressNext(form)
            Pump(400)
            PressNext(form)

            Dim report As Match = Regex.Match(form.lblComment.Text, _
                "^(\d+) frames grabbed at a rate of ([\d.,]+) frames/sec \([\d.,]+ ms/frame\)\.")
            Assert.True(report.Success, form.lblComment.Text)
            Assert.True(Integer.Parse(report.Groups(1).Value) > 0)
            Assert.True(Double.Parse(report.Groups(2).Value) > 0)
            Assert.Equal("Step 3:", form.lblStep.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWhileProcessingHaltsIt()
        Using form As New frmExample()
            form.Show()
            PressNext(form)
            Pump(200)
            ' The close is cancelled after frmExample_Closing has run, so that the form stays to be watched.
            AddHandler form.FormClosing, Sub(sender, e) e.Cancel = True
            form.Close()
            Dim frames As Integer = form.Digitizer.MultipleBuffering.NumberOfFrameProcessed
            Pump(200)
            Assert.Equal(frames, form.Digitizer.MultipleBuffering.NumberOfFrameProcessed)
        End Using
    End Sub

    <Fact>
    Public Sub StepNumbering_AfterAFailedLoadNextCloses()
        Environment.SetEnvironmentVariable("CAMERA_SIZE", "200000x200000")
        Dim form As New frmExample()
        Environment.SetEnvironmentVariable("CAMERA_SIZE", Nothing)
        ' Closes the load's message box.
        Using closer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(open) open IsNot form)?.Close()
            form.Show()
        End Using
        Assert.Equal(0, form.StepNumber)
        PressNext(form)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub FrameRateReport_NoFramesGivesNoMsPerFrame()
        Using form As New frmExample()
            form.Show()
            PressNext(form)
            PressNext(form)
            Assert.StartsWith("0 frames grabbed at a rate of 0 frames/sec." & vbCrLf, form.lblComment.Text)
        End Using
    End Sub

End Class
