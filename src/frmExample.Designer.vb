Partial Public Class frmExample
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents Application As AxMatrox.ActiveMIL.AxMApplication
    Friend WithEvents OwnerSystem As AxMatrox.ActiveMIL.AxMSystem
    Friend WithEvents ImageBuffer As AxMatrox.ActiveMIL.AxMImage
    Friend WithEvents Display As AxMatrox.ActiveMIL.AxMDisplay
    Friend WithEvents Digitizer As AxMatrox.ActiveMIL.AxMDigitizer
    Friend WithEvents GraphicContext As AxMatrox.ActiveMIL.AxMGraphicContext
    Friend WithEvents ImageProcessing As AxMatrox.ActiveMIL.ImageProcessing.AxMImageProcessing

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExample))
        Me.Application = New AxMatrox.ActiveMIL.AxMApplication
        Me.OwnerSystem = New AxMatrox.ActiveMIL.AxMSystem
        Me.ImageBuffer = New AxMatrox.ActiveMIL.AxMImage
        Me.Digitizer = New AxMatrox.ActiveMIL.AxMDigitizer
        Me.GraphicContext = New AxMatrox.ActiveMIL.AxMGraphicContext
        Me.Display = New AxMatrox.ActiveMIL.AxMDisplay
        Me.cmdNext = New System.Windows.Forms.Button
        Me.lblStep = New System.Windows.Forms.Label
        Me.lblComment = New System.Windows.Forms.Label
        Me.ImageProcessing = New AxMatrox.ActiveMIL.ImageProcessing.AxMImageProcessing
        CType(Me.Application, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OwnerSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageBuffer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Digitizer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphicContext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Display, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageProcessing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Application
        '
        Me.Application.Enabled = True
        Me.Application.Location = New System.Drawing.Point(496, 80)
        Me.Application.Name = "Application"
        Me.Application.OcxState = CType(resources.GetObject("Application.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Application.Size = New System.Drawing.Size(32, 32)
        Me.Application.TabIndex = 0
        Me.Application.Visible = False
        '
        'OwnerSystem
        '
        Me.OwnerSystem.Enabled = True
        Me.OwnerSystem.Location = New System.Drawing.Point(496, 112)
        Me.OwnerSystem.Name = "OwnerSystem"
        Me.OwnerSystem.OcxState = CType(resources.GetObject("OwnerSystem.OcxState"), System.Windows.Forms.AxHost.State)
        Me.OwnerSystem.Size = New System.Drawing.Size(32, 32)
        Me.OwnerSystem.TabIndex = 1
        Me.OwnerSystem.Visible = False
        '
        'ImageBuffer
        '
        Me.ImageBuffer.Enabled = True
        Me.ImageBuffer.Location = New System.Drawing.Point(496, 144)
        Me.ImageBuffer.Name = "ImageBuffer"
        Me.ImageBuffer.OcxState = CType(resources.GetObject("ImageBuffer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImageBuffer.Size = New System.Drawing.Size(32, 32)
        Me.ImageBuffer.TabIndex = 2
        Me.ImageBuffer.Visible = False
        '
        'Digitizer
        '
        Me.Digitizer.Enabled = True
        Me.Digitizer.Location = New System.Drawing.Point(496, 176)
        Me.Digitizer.Name = "Digitizer"
        Me.Digitizer.OcxState = CType(resources.GetObject("Digitizer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Digitizer.Size = New System.Drawing.Size(32, 32)
        Me.Digitizer.TabIndex = 3
        Me.Digitizer.Visible = False
        '
        'GraphicContext
        '
        Me.GraphicContext.Enabled = True
        Me.GraphicContext.Location = New System.Drawing.Point(496, 208)
        Me.GraphicContext.Name = "GraphicContext"
        Me.GraphicContext.OcxState = CType(resources.GetObject("GraphicContext.OcxState"), System.Windows.Forms.AxHost.State)
        Me.GraphicContext.Size = New System.Drawing.Size(32, 32)
        Me.GraphicContext.TabIndex = 4
        Me.GraphicContext.Visible = False
        '
        'Display
        '
        Me.Display.Enabled = True
        Me.Display.Location = New System.Drawing.Point(8, 80)
        Me.Display.Name = "Display"
        Me.Display.OcxState = CType(resources.GetObject("Display.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Display.Size = New System.Drawing.Size(480, 352)
        Me.Display.TabIndex = 5
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(416, 24)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 6
        Me.cmdNext.Text = "Next >>"
        '
        'lblStep
        '
        Me.lblStep.Location = New System.Drawing.Point(8, 8)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(200, 16)
        Me.lblStep.TabIndex = 7
        Me.lblStep.Text = "Step 1:"
        '
        'lblComment
        '
        Me.lblComment.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblComment.Location = New System.Drawing.Point(8, 24)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(400, 48)
        Me.lblComment.TabIndex = 8
        '
        'ImageProcessing
        '
        Me.ImageProcessing.Enabled = True
        Me.ImageProcessing.Location = New System.Drawing.Point(496, 240)
        Me.ImageProcessing.Name = "ImageProcessing"
        Me.ImageProcessing.OcxState = CType(resources.GetObject("ImageProcessing.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImageProcessing.Size = New System.Drawing.Size(32, 32)
        Me.ImageProcessing.TabIndex = 9
        Me.ImageProcessing.Visible = False
        '
        'frmExample
        '
        Me.AcceptButton = Me.cmdNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(538, 446)
        Me.Controls.Add(Me.ImageProcessing)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.lblStep)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.Display)
        Me.Controls.Add(Me.GraphicContext)
        Me.Controls.Add(Me.Digitizer)
        Me.Controls.Add(Me.ImageBuffer)
        Me.Controls.Add(Me.OwnerSystem)
        Me.Controls.Add(Me.Application)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExample"
        Me.Text = "MDigProcess"
        CType(Me.Application, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OwnerSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageBuffer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Digitizer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphicContext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Display, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageProcessing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
