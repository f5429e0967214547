' A single-form capture demo that moves through numbered steps on each Next click or Enter press.
' On load it starts a live grab. Step 2 halts that grab, allocates up to BUFFERING_SIZE_MAX
' single-band grab/process images, and starts multiple-buffering processing over them. While
' processing runs, each ProcessModifiedImage event draws the processed-frame count on the image
' and applies the Not operation to it. Step 3 halts processing and reports the frame rate, and any
' later step closes the form. The image array, allocated count and in-progress flag are shared by
' the click, digitizer-event and closing handlers.
Partial Public Class frmExample
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Caps how many processing images step 2 will try to allocate.
    ''' </summary>
    Const BUFFERING_SIZE_MAX As Integer = 20
    ''' <summary>
    ''' VB arrays are sized by upper bound, so this holds 21 slots (0 to 20), but the allocation
    ''' loop fills at most 20 of them.
    ''' </summary>
    Dim ProcessImages(BUFFERING_SIZE_MAX) As Matrox.ActiveMIL.IImage
    ''' <summary>
    ''' Counts the images that were really allocated, so only slots 0 to MaxBufferingCount-1 are
    ''' valid.
    ''' </summary>
    Dim MaxBufferingCount As Integer = 0
    ''' <summary>
    ''' Lets the closing handler know whether multiple buffering still has to be halted.
    ''' </summary>
    Dim ProcessingInProgress As Boolean = False
    Public StepNumber As Integer = 1

    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.frmExample)
    End Sub

#Region "Step Execution"

    Private Sub frmExample_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Adjust the windows size based on the digitizer size.
            ExampleHelpers.AdjustFormFromDigScale(Me, Digitizer, ImageBuffer)

            ' Set the form location to (0; 0)
            Me.SetDesktopLocation(0, 0)

            ' Start continuous grab
            Digitizer.GrabContinuous()
            lblComment.Text = _
                "Click <Next> or press <Enter> to start multiple buffering processing." _
                    & ControlChars.CrLf

        Catch ex As System.Exception
            MessageBox.Show(ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                            + "Click <Next> or press <Enter> to end. ", ex.Source)
            ' A failed load sets the step to 0, so the next click falls through to Case Else and
            ' closes the form.
            StepNumber = 0

        End Try
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdNext.Click
        ' Adjust the step number according to the user's input.
        ExampleHelpers.AdjustStepNumber(Me)

        Select Case StepNumber
            Case 2
                ' Disable next button to prevent from restarting the processing.
                cmdNext.Enabled = False

                ' Halt continous grab
                Digitizer.Halt()

                ' Allocate processing images
                Dim bAllocValid As Boolean = True
                ' Keeps allocating until BUFFERING_SIZE_MAX images exist or an allocation throws,
                ' which typically means frame memory has run out.
                While bAllocValid = True
                    Dim NewImage As Matrox.ActiveMIL.IImage = _
                        CType(Application.CreateObject("MIL.Image", False), Matrox.ActiveMIL.IImage)
                    NewImage.CanGrab = True
                    NewImage.CanDisplay = False
                    NewImage.CanProcess = True
                    NewImage.NumberOfBands = 1
                    ' The image size is the digitizer size times its scale, rounded to an integer;
                    ' for example 640 x 0.5 gives 320.
                    NewImage.SizeX = _
                        Convert.ToInt32(Digitizer.SizeX * Digitizer.ScaleX)
                    NewImage.SizeY = _
                        Convert.ToInt32(Digitizer.SizeY * Digitizer.ScaleY)

                    Try
                        NewImage.Allocate()
                        ' The image is stored and counted only after Allocate succeeds, so a
                        ' failed image never enters the array.
                        ProcessImages(MaxBufferingCount) = NewImage

                        MaxBufferingCount += 1

                        If MaxBufferingCount = BUFFERING_SIZE_MAX Then
                            bAllocValid = False
                        End If
                    Catch ex As System.Exception
                        bAllocValid = False
                    End Try

                    lblComment.Text = "Allocating processing images..." + ControlChars.CrLf _
                                   + "Frame" + MaxBufferingCount.ToString()
                    ' Update repaints the label at once, because the loop blocks the message pump
                    ' until allocation ends.
                    lblComment.Update()
                End While

                ProcessingInProgress = True

                ' Start multiple buffering processing
                Digitizer.MultipleBuffering.Process(Matrox.ActiveMIL.DigOperationConstants.digStart, ProcessImages.Take(MaxBufferingCount).ToArray())
                lblComment.Text = "Processing in progress." + ControlChars.CrLf _
                                + "Click <Next> or press <Enter> to stop." + ControlChars.CrLf

                ' Enable next button.
                cmdNext.Enabled = True
                cmdNext.Focus()

            Case 3
                ' Disable next button to prevent from restarting the processing.
                cmdNext.Enabled = False

                ' Halt multiple buffering processing
                Digitizer.MultipleBuffering.Halt(False)
                ' Clearing the flag stops the closing handler from halting processing a second
                ' time.
                ProcessingInProgress = False

                ' Print frame rates.
                lblComment.Text = Digitizer.MultipleBuffering.NumberOfFrameProcessed.ToString() _
                                & " frames grabbed at a rate of " _
                                & Math.Round(Digitizer.MultipleBuffering.FrameRate, 1).ToString() _
                                & " frames/sec"

                ' The ms/frame figure is skipped when the rate is zero, which avoids dividing by
                ' zero. At 25 frames/sec it shows 1000/25 = 40 ms/frame.
                If Digitizer.MultipleBuffering.FrameRate > 0 Then
                    lblComment.Text = lblComment.Text _
                                    & " (" _
                                    & Math.Round(1000 / Digitizer.MultipleBuffering.FrameRate, 1).ToString() _
                                    & " ms/frame)"
                End If
                lblComment.Text = lblComment.Text + "." + ControlChars.CrLf _
                                + "Click <Next> or press <Enter> to end." + ControlChars.CrLf

                ' Enable next button.
                cmdNext.Enabled = True
                cmdNext.Focus()

            Case Else
                Me.Close()
        End Select
    End Sub

#End Region

#Region "Digitizer Events"

    Private Sub Digitizer_ProcessModifiedImage(ByVal sender As System.Object, _
        ByVal e As AxMatrox.ActiveMIL.IDigitizerEvents_ProcessModifiedImageEvent) _
            Handles Digitizer.ProcessModifiedImage
        ' e.imageIndex indexes the same array passed to Process, so it picks the buffer that was
        ' just grabbed.
        GraphicContext.Image = ProcessImages(e.imageIndex)
        GraphicContext.Text(Digitizer.MultipleBuffering.NumberOfFrameProcessed.ToString())

        ' Process the last modified image.
        ImageProcessing.Source1 = ProcessImages(e.imageIndex)
        ImageProcessing.Not()

    End Sub

#End Region

    Private Sub frmExample_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Halts processing if the form closes mid-run, so the digitizer is not left processing
        ' after the form goes away.
        If ProcessingInProgress = True Then
            Digitizer.MultipleBuffering.Halt(False)
        End If

    End Sub

End Class
