' Stand-in for the imaging control library's digitizer: a synthetic camera, no device behind it.
' CAMERA_SIZE (default 640x480) and CAMERA_SCALE (default 0.5) set its format. It delivers 25
' frames a second on a Windows Forms timer, so that its events arrive on the UI thread. Frame n's
' pixel at (x, y) is (x + y + n) mod 256, in every band: a ramp that moves with every frame.
Imports System.Globalization
Imports Matrox.ActiveMIL

Namespace AxMatrox.ActiveMIL

    Public Class IDigitizerEvents_ProcessModifiedImageEvent
        Public imageIndex As Integer

        Public Sub New(ByVal imageIndex As Integer)
            Me.imageIndex = imageIndex
        End Sub
    End Class

    Public Class AxMDigitizer
        Inherits AxControlBase

        Public Event ProcessModifiedImage(ByVal sender As Object, ByVal e As IDigitizerEvents_ProcessModifiedImageEvent)

        Private WithEvents Camera As New Timer With {.Interval = 40}
        Private FrameNumber As Integer

        Public ReadOnly Property SizeX As Integer
        Public ReadOnly Property SizeY As Integer
        Public ReadOnly Property ScaleX As Double
        Public ReadOnly Property ScaleY As Double
        Public ReadOnly Property MultipleBuffering As New DigitizerMultipleBuffering(Camera)

        Public Sub New()
            Dim size As String() = If(Environment.GetEnvironmentVariable("CAMERA_SIZE"), "640x480").Split("x"c)
            SizeX = Integer.Parse(size(0))
            SizeY = Integer.Parse(size(1))
            ScaleX = Double.Parse(If(Environment.GetEnvironmentVariable("CAMERA_SCALE"), "0.5"), CultureInfo.InvariantCulture)
            ScaleY = ScaleX
        End Sub

        ''' <summary>Grabs each frame into the form's image and has the form's displays repaint.</summary>
        Public Sub GrabContinuous()
            Camera.Start()
        End Sub

        Public Sub Halt()
            Camera.Stop()
        End Sub

        Private Sub Camera_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Camera.Tick
            FrameNumber += 1
            Dim buffering As DigitizerMultipleBuffering = MultipleBuffering
            If buffering.Images Is Nothing Then
                Grab(FormImage)
                For Each display As AxMDisplay In FindForm().Controls.OfType(Of AxMDisplay)()
                    display.Invalidate()
                Next
            Else
                Dim index As Integer = buffering.NextIndex()
                Grab(buffering.Images(index))
                RaiseEvent ProcessModifiedImage(Me, New IDigitizerEvents_ProcessModifiedImageEvent(index))
            End If
        End Sub

        Private Sub Grab(ByVal image As AxMImage)
            Dim pixels As Byte() = image.Pixels
            For i As Integer = 0 To pixels.Length - 1
                Dim pixel As Integer = i Mod (image.SizeX * image.SizeY)
                pixels(i) = CByte((pixel Mod image.SizeX + pixel \ image.SizeX + FrameNumber) And 255)
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Camera.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Grabs frame after frame into each image of the array that Process gets, in turn.</summary>
    Public Class DigitizerMultipleBuffering
        Private ReadOnly Camera As Timer
        Private ReadOnly Clock As New Stopwatch()
        Friend Images As AxMImage()

        Friend Sub New(ByVal camera As Timer)
            Me.Camera = camera
        End Sub

        Public ReadOnly Property NumberOfFrameProcessed As Integer

        ''' <summary>Frames processed over the seconds from Process to Halt.</summary>
        Public ReadOnly Property FrameRate As Double
            Get
                Return NumberOfFrameProcessed / Clock.Elapsed.TotalSeconds
            End Get
        End Property

        ''' <summary>Starts processing into every image of the array, which must all be allocated.</summary>
        Public Sub Process(ByVal operation As DigOperationConstants, ByVal images As IImage())
            If images.Length = 0 OrElse images.Contains(Nothing) Then Throw New ArgumentException("Every image to process must be allocated.", NameOf(images))
            Me.Images = images.Cast(Of AxMImage)().ToArray()
            _NumberOfFrameProcessed = 0
            Clock.Restart()
            Camera.Start()
        End Sub

        ''' <summary>Counts one more frame and gives the index of the image that takes it.</summary>
        Friend Function NextIndex() As Integer
            _NumberOfFrameProcessed += 1
            Return (NumberOfFrameProcessed - 1) Mod Images.Length
        End Function

        Public Sub Halt(ByVal wait As Boolean)
            Camera.Stop()
            Clock.Stop()
            Images = Nothing
        End Sub
    End Class

End Namespace
