''' <summary>Helpers that frmExample's steps call.</summary>
Module ExampleHelpers

    ''' <summary>Gives image the digitizer's scaled size and allocates it, fits the display to the
    ''' image, and the window to the display, the step label, the comment and the Next button.</summary>
    Public Sub AdjustFormFromDigScale(ByVal form As frmExample, _
                                      ByVal digitizer As AxMatrox.ActiveMIL.AxMDigitizer, _
                                      ByVal image As AxMatrox.ActiveMIL.AxMImage)
        image.SizeX = Convert.ToInt32(digitizer.SizeX * digitizer.ScaleX)
        image.SizeY = Convert.ToInt32(digitizer.SizeY * digitizer.ScaleY)
        image.Allocate()

        form.Display.Size = New System.Drawing.Size(image.SizeX, image.SizeY)
        form.ClientSize = New System.Drawing.Size( _
            Math.Max(form.Display.Right, form.cmdNext.Right) + form.Display.Left, _
            form.Display.Bottom + form.Display.Left)
    End Sub

    ''' <summary>Advances the form's step number and shows it as "Step N:".</summary>
    Public Sub AdjustStepNumber(ByVal form As frmExample)
        form.StepNumber += 1
        form.lblStep.Text = "Step " & form.StepNumber.ToString() & ":"
    End Sub

End Module
