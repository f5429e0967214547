' Stand-in for the imaging control library: plain controls with no device or COM behind them, and
' only the members that MDigProcess calls. An image is an 8-bit buffer of SizeX * SizeY pixels
' for each band, band after band, row after row.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Matrox.ActiveMIL

Namespace Matrox.ActiveMIL

    Public Interface IImage
        Property CanGrab As Boolean
        Property CanDisplay As Boolean
        Property CanProcess As Boolean
        Property NumberOfBands As Integer
        Property SizeX As Integer
        Property SizeY As Integer
        Sub Allocate()
    End Interface

    Public Enum DigOperationConstants
        digStart = 2
    End Enum

End Namespace

Namespace AxMatrox.ActiveMIL

    ''' <summary>What every control here shares: the designer's OcxState, only stored, and its
    ''' BeginInit and EndInit, which have nothing to do.</summary>
    Public MustInherit Class AxControlBase
        Inherits Control
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The image on the same form, which the real controls would name in their OcxState.</summary>
        Protected ReadOnly Property FormImage As AxMImage
            Get
                Return FindForm().Controls.OfType(Of AxMImage)().First()
            End Get
        End Property
    End Class

    Public Class AxMApplication
        Inherits AxControlBase

        ''' <summary>Makes the object that progId names; the second argument is not used here.</summary>
        Public Function CreateObject(ByVal progId As String, ByVal flag As Boolean) As Object
            If progId <> "MIL.Image" Then Throw New ArgumentException("Unknown ProgId " & progId)
            Return New AxMImage()
        End Function
    End Class

    Public Class AxMSystem
        Inherits AxControlBase
    End Class

    Public Class AxMImage
        Inherits AxControlBase
        Implements IImage

        Public Property CanGrab As Boolean Implements IImage.CanGrab
        Public Property CanDisplay As Boolean Implements IImage.CanDisplay
        Public Property CanProcess As Boolean Implements IImage.CanProcess
        Public Property NumberOfBands As Integer = 1 Implements IImage.NumberOfBands
        Public Property SizeX As Integer Implements IImage.SizeX
        Public Property SizeY As Integer Implements IImage.SizeY
        Public ReadOnly Property Pixels As Byte()

        ''' <summary>Throws where SizeX * SizeY * NumberOfBands bytes can't be had.</summary>
        Public Sub Allocate() Implements IImage.Allocate
            _Pixels = New Byte(CLng(SizeX) * SizeY * NumberOfBands - 1) {}
        End Sub
    End Class

    Public Class AxMDisplay
        Inherits AxControlBase

        ''' <summary>Paints the form's image as grey levels, its first band only.</summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim image As AxMImage = FormImage
            If image.Pixels Is Nothing Then Return
            Dim argb(image.SizeX * image.SizeY - 1) As Integer
            For i As Integer = 0 To argb.Length - 1
                argb(i) = &HFF000000 Or image.Pixels(i) * &H10101
            Next
            Using bitmap As New Bitmap(image.SizeX, image.SizeY, PixelFormat.Format32bppArgb)
                Dim data As BitmapData = bitmap.LockBits(New Rectangle(0, 0, image.SizeX, image.SizeY), _
                                                         ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
                Marshal.Copy(argb, 0, data.Scan0, argb.Length)
                bitmap.UnlockBits(data)
                e.Graphics.DrawImage(bitmap, 0, 0)
            End Using
        End Sub
    End Class

    Public Class AxMGraphicContext
        Inherits AxControlBase

        Public Property Image As IImage

        ''' <summary>Draws value in white at the image's top-left corner, in every band.</summary>
        Public Shadows Sub Text(ByVal value As String)
            Dim target As AxMImage = CType(Image, AxMImage)
            Using font As New Font(FontFamily.GenericSansSerif, 10)
                Dim size As Size = TextRenderer.MeasureText(value, font)
                Using bitmap As New Bitmap(Math.Min(size.Width, target.SizeX), Math.Min(size.Height, target.SizeY))
                    Using graphics As Graphics = Graphics.FromImage(bitmap)
                        graphics.DrawString(value, font, Brushes.White, 0, 0)
                    End Using
                    For y As Integer = 0 To bitmap.Height - 1
                        For x As Integer = 0 To bitmap.Width - 1
                            If bitmap.GetPixel(x, y).A < 128 Then Continue For
                            For band As Integer = 0 To target.NumberOfBands - 1
                                target.Pixels((band * target.SizeY + y) * target.SizeX + x) = 255
                            Next
                        Next
                    Next
                End Using
            End Using
        End Sub
    End Class

End Namespace

Namespace AxMatrox.ActiveMIL.ImageProcessing

    Public Class AxMImageProcessing
        Inherits AxControlBase

        Public Property Source1 As IImage

        ''' <summary>Inverts Source1 in place: each pixel p becomes 255 - p.</summary>
        Public Sub [Not]()
            Dim pixels As Byte() = CType(Source1, AxMImage).Pixels
            For i As Integer = 0 To pixels.Length - 1
                pixels(i) = Not pixels(i)
            Next
        End Sub
    End Class

End Namespace
