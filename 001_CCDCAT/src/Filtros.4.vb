' Settings form code that turns slider, text box and checkbox changes into filter previews. Each
' slider's Scroll handler copies its scaled value into a paired text box, and its MouseUp, or a
' related checkbox, calls Preview. This way the filter chain re-runs once when the mouse is
' released, not on every tick. BuildFilters rebuilds the list held in Filter from the selected
' tab's Tag and records each filter's position in IdFilters under a name; when chkHold is checked,
' earlier entries are kept. SelectFilter loads a preset convolution kernel into the dataset table
' that matches MatrixSize and binds the grid to that table.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports AForge.Imaging
Imports AForge.Math
Imports NetImgLib

Partial Public Class Filtros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Write-only. The value lands in m_ImageFrm, which several CheckedChanged handlers below test
    ''' before calling Preview.
    ''' </summary>
    Public WriteOnly Property ImageFrm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            m_ImageFrm = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only. The value is only stored in m_Filter.
    ''' </summary>
    Public WriteOnly Property DoFilter() As FilterType
        Set(ByVal Value As FilterType)
            m_Filter = Value
        End Set
    End Property

    Private Sub BarClGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClGauss.MouseUp
        Preview()
    End Sub

    Private Sub BarClGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClGauss.Scroll
        ' The bar holds tenths of the radius, so a bar value of 25 shows as "2.5". Scrolling only
        ' updates the text; the preview waits for MouseUp.
        TClBlurRadious.Text = CStr(BarClGauss.Value / 10)
    End Sub

    Private Sub BarClClean_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClClean.Scroll
        TClClean.Text = CStr(BarClClean.Value)
    End Sub

    Private Sub BarClean_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClClean.MouseUp
        Preview()
    End Sub

    Private Sub BarClSharpen_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClSharpen.Scroll
        TClSharpen.Text = CStr(BarClSharpen.Value)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to MouseUp, so the sharpen bar previews on release
    ''' like the other bars.
    ''' </summary>
    Private Sub BarSharpen_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClSharpen.MouseUp
        Preview()
    End Sub

    Private Sub BarClnMinimum_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarClnMinimum.Scroll
        TClnMinimum.Text = CStr(BarClnMinimum.Value)
    End Sub

    Private Sub BarClnMinimum_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarClnMinimum.MouseUp
        ' Previews only while chkClnApplyMinimum is checked. With the box clear, moving the bar
        ' changes only the text, and ticking the box previews through its own handler.
        If chkClnApplyMinimum.Checked Then Preview()
    End Sub

    Private Sub chkInv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInv.CheckedChanged
        ' The label follows the checkbox state. Preview runs on both states, and unlike the option
        ' handlers there is no m_ImageFrm guard here.
        If chkInv.Checked Then
            lSentido.Text = "% Realce del fondo:"
        Else
            lSentido.Text = "% Recuperación de detalle:"
        End If
        Preview()
    End Sub

    Private Sub chkClnApplyMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClnApplyMinimum.CheckedChanged
        Preview()
    End Sub

    Private Sub BarUnshGauss_Scroll(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles BarUnshGauss.Scroll
        ' Tenths again: a bar value of 8 shows as "0.8".
        TUnshBlurRadious.Text = CStr(BarUnshGauss.Value / 10)
    End Sub

    Private Sub barUnshGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarUnshGauss.MouseUp
        Preview()
    End Sub

    Private Sub BarUnshSharpen_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarUnshSharpen.Scroll
        ' Amount is shown in tenths, e.g. 15 becomes "1.5".
        TUnshSharpen.Text = CStr(BarUnshSharpen.Value / 10)
    End Sub

    Private Sub BarUnshSharpen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarUnshSharpen.MouseUp
        Preview()
    End Sub

    Private Sub BarVigGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigGauss.MouseUp
        Preview()
    End Sub

    Private Sub BarVigGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigGauss.Scroll
        TVigBlurRadious.Text = CStr(BarVigGauss.Value / 10)
    End Sub

    Private Sub BarVigPercent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigPercent.Scroll
        TVigPercent.Text = CStr(BarVigPercent.Value)
    End Sub

    ''' <summary>
    ''' The name mentions a filter, but the handler is wired to BarVigPercent.MouseUp.
    ''' </summary>
    Private Sub BarVigFIlter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigPercent.MouseUp
        Preview()
    End Sub

    Private Sub BarVigSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigSize.MouseUp
        ' Tied to chkApplyMinimum (the vignetting option), not to chkClnApplyMinimum used by the
        ' clean tab.
        If chkApplyMinimum.Checked Then Preview()
    End Sub

    Private Sub BarVigSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigSize.Scroll
        TVigSize.Text = CStr(BarVigSize.Value)
    End Sub

    Private Sub optDiferencia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDiferencia.CheckedChanged
        ' Option and check handlers can fire while the form is being set up, before ImageFrm is
        ' assigned; the guard skips Preview until a container exists.
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub optDivision_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDivision.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub optAbsDif_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAbsDif.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub chkApplyMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyMinimum.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub BarVigGamma_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigGamma.Scroll
        ' Gamma is shown in hundredths, e.g. 150 becomes "1.5".
        TVigGamma.Text = CStr(BarVigGamma.Value / 100)
    End Sub

    Private Sub BarVigGamma_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigGamma.MouseUp
        If chkApplyGamma.Checked Then Preview()
    End Sub

    Private Sub chkApplyGamma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyGamma.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub chkVigCircularKernel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVigCircularKernel.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub BarBrightness_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBrightness.Scroll
        ' Setting lScrolling while a mouse button is down makes the TextChanged that the next line
        ' raises update the bar without a preview, so dragging never re-runs the filter chain;
        ' MouseUp clears the flag and previews once. Keyboard and wheel changes preview at once.
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        ' The bar holds thousandths, so -250 shows as "-0.25". Assigning Text raises
        ' TBrightness_TextChanged, which writes the value back to the bar.
        TBrightness.Text = CStr(BarBrightness.Value / 1000)
    End Sub

    Private Sub BarBrightness_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBrightness.MouseUp
        lScrolling = False
        Preview()
    End Sub

    Private Sub TBrightness_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBrightness.TextChanged
        ' Only numeric text in the range -1 to 1 is accepted, and only once the filter list
        ' exists; anything else leaves the bar as it was and runs no preview. Setting Value from
        ' code does not raise Scroll, so writing back to the bar does not loop. CStr and
        ' IsNumeric/CDbl both follow the current culture, so the decimal separator round-trips.
        If Filter Is Nothing = False AndAlso IsNumeric(TBrightness.Text) AndAlso CDbl(TBrightness.Text) >= -1 AndAlso CDbl(TBrightness.Text) <= 1 Then
            ' CInt rounds to the nearest step: typing "0.2504" gives 250.4, which becomes 250.
            BarBrightness.Value = CInt(CDbl(TBrightness.Text) * 1000)
            If lScrolling = False Then Preview()
        End If
    End Sub

    Private Sub BarContrast_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarContrast.Scroll
        ' Same mouse-button test as brightness: a drag only updates the text, and the preview
        ' waits for MouseUp.
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        TContrast.Text = CStr(BarContrast.Value / 100)
    End Sub

    Private Sub BarContrast_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarContrast.MouseUp
        lScrolling = False
        Preview()
    End Sub

    Private Sub TContrast_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TContrast.TextChanged
        ' Contrast text is accepted only from 1 to 5 and scaled by 100, so "2.5" puts the bar at
        ' 250.
        If Filter Is Nothing = False AndAlso IsNumeric(TContrast.Text) AndAlso CDbl(TContrast.Text) >= 1 AndAlso CDbl(TContrast.Text) <= 5 Then
            BarContrast.Value = CInt(CDbl(TContrast.Text) * 100)
            If lScrolling = False Then Preview()
        End If
    End Sub

    Private Sub BarSaturation_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarSaturation.Scroll
        ' Same drag suppression as brightness and contrast.
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        TSaturation.Text = CStr(BarSaturation.Value / 1000)
    End Sub

    Private Sub BarSaturation_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarSaturation.MouseUp
        lScrolling = False
        Preview()
    End Sub

    Private Sub TSaturation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSaturation.TextChanged
        ' Saturation uses the brightness scale: -1 to 1 in thousandths, so "-0.4" sets the bar to
        ' -400.
        If Filter Is Nothing = False AndAlso IsNumeric(TSaturation.Text) AndAlso CDbl(TSaturation.Text) >= -1 AndAlso CDbl(TSaturation.Text) <= 1 Then
            BarSaturation.Value = CInt(CDbl(TSaturation.Text) * 1000)
            If lScrolling = False Then Preview()
        End If
    End Sub

    Private Sub BarGamma_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarGamma.Scroll
        lScrolling = (System.Windows.Forms.Control.MouseButtons <> System.Windows.Forms.MouseButtons.None)
        TGamma.Text = CStr(BarGamma.Value / 100)
    End Sub

    Private Sub BarGamma_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarGamma.MouseUp
        lScrolling = False
        Preview()
    End Sub

    Private Sub TGamma_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TGamma.TextChanged
        ' Gamma text is accepted from 1 to 5 and scaled by 100, so "1.8" sets the bar to 180.
        If Filter Is Nothing = False AndAlso IsNumeric(TGamma.Text) AndAlso CDbl(TGamma.Text) >= 1 AndAlso CDbl(TGamma.Text) <= 5 Then
            BarGamma.Value = CInt(CDbl(TGamma.Text) * 100)
            If lScrolling = False Then Preview()
        End If
    End Sub

    Private Sub BarBlurGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBlurGauss.MouseUp
        Preview()
    End Sub

    Private Sub BarBlurGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBlurGauss.Scroll
        TBlurRadious.Text = CStr(BarBlurGauss.Value / 10)
    End Sub

    Private Sub BarKernel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarKernel.Scroll
        TKernel.Text = CStr(BarKernel.Value)
    End Sub

    Private Sub BarKernel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarKernel.MouseUp
        Preview()
    End Sub

    Private Sub BarStDev_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStDev.Scroll
        ' Standard deviation is shown in hundredths, e.g. 250 becomes "2.5".
        TStdDev.Text = CStr(BarStDev.Value / 100)
    End Sub

    Private Sub BarStDev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarStDev.MouseUp
        Preview()
    End Sub

    Private Sub chkSigmaLow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSigmaLow.CheckedChanged
        ' The sigma checkboxes are guarded by the filter list existing, not by the image
        ' container.
        If Filter Is Nothing = False Then Preview()
    End Sub

    Private Sub chkSigmaHi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSigmaHi.CheckedChanged
        If Filter Is Nothing = False Then Preview()
    End Sub

    Private Sub chkSgmCircular_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSgmCircular.CheckedChanged
        If Filter Is Nothing = False Then Preview()
    End Sub

    Private Sub BarStDevAmount_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarStDevAmount.Scroll
        TStDevAmount.Text = CStr(BarStDevAmount.Value)
    End Sub

    Private Sub BarStDevAmount_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarStDevAmount.MouseUp
        Preview()
    End Sub

    Private Sub BarMinMaxSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarMinMaxSize.Scroll
        TMinMaxSize.Text = CStr(BarMinMaxSize.Value)
    End Sub

    Private Sub BarMinMaxSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMinMaxSize.MouseUp
        Preview()
    End Sub

    Private Sub BarMinMaxPorcent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarMinMaxPorcent.Scroll
        TMinMaxPorcent.Text = CStr(BarMinMaxPorcent.Value)
    End Sub

    Private Sub BarMinMaxPorcent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMinMaxPorcent.MouseUp
        Preview()
    End Sub

    Private Sub optMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMinimum.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub optMaximum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMaximum.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub chkMinMaxCircularKernel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMinMaxCircularKernel.CheckedChanged
        If m_ImageFrm Is Nothing = False Then Preview()
    End Sub

    Private Sub BarMedianSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarMedianSize.Scroll
        TMedianSize.Text = CStr(BarMedianSize.Value)
    End Sub

    Private Sub BarMedianSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMedianSize.MouseUp
        Preview()
    End Sub

    Private Sub BarMEdianPorcent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMEdianPorcent.MouseUp
        Preview()
    End Sub

    Private Sub BarMEdianPorcent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarMEdianPorcent.Scroll
        TMedianPorcent.Text = CStr(BarMEdianPorcent.Value)
    End Sub

    Private Sub BarSelectiveUnsharpFactor_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarSelectiveUnsharpFactor.Scroll
        ' Factor in hundredths: 75 shows as "0.75".
        TSelectiveUnsharpFactor.Text = CStr(BarSelectiveUnsharpFactor.Value / 100)
    End Sub

    Private Sub BarSelectiveUnsharpFactor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarSelectiveUnsharpFactor.MouseUp
        Preview()
    End Sub

    Private Sub BarSeklectiveUnsharpAmount_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarSelectiveUnsharpAmount.Scroll
        ' Amount in tenths: 12 shows as "1.2".
        TSelectiveUnsharpAmount.Text = CStr(BarSelectiveUnsharpAmount.Value / 10)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to BarSelectiveUnsharpAmount.MouseUp.
    ''' </summary>
    Private Sub BarAdaptiveAmount_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarSelectiveUnsharpAmount.MouseUp
        Preview()
    End Sub

    Private Sub BarSelectiveUnsharpSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarSelectiveUnsharpSize.Scroll
        TSelectiveUnsharpSize.Text = CStr(BarSelectiveUnsharpSize.Value)
    End Sub

    Private Sub BarSelectiveUnsharpSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarSelectiveUnsharpSize.MouseUp
        Preview()
    End Sub

    Private Sub chkUnshSigmaHi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnshSigmaHi.CheckedChanged
        If Filter Is Nothing = False Then Preview()
    End Sub

    Private Sub chkUnshSigmaLow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUnshSigmaLow.CheckedChanged
        If Filter Is Nothing = False Then Preview()
    End Sub

    Private Sub chkHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHold.CheckedChanged
        ' Toggling hold rebuilds the chain. Turning hold off clears the list and leaves only the
        ' current tab's filter.
        BuildFilters()
    End Sub

    Private Sub tabFilters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabFilters.SelectedIndexChanged
        BuildFilters()
    End Sub

    Private Sub BuildFilters()
        ' A tab without a Tag leaves the chain unchanged and runs no preview.
        If TabFilters.SelectedTab.Tag Is Nothing Then Exit Sub
        ' Without hold, the list is reset, so only the current tab's filters run. With hold,
        ' filters pile up in the order their tabs are first visited.
        If chkHold.Checked = False Then
            Filter.Clear()
            IdFilters.Clear()
        End If

        ' Each case adds its filter only if its name is not yet registered, so revisiting a tab
        ' under hold adds no duplicate. FilterId is IdFilters.Count before the add, which is the
        ' index the new filter takes in Filter as long as both lists grow in step.
        Select Case TabFilters.SelectedTab.Tag
            Case "Clean"
                If IdFilters("Clean") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Clean", FilterId)
                    Filter.Add(New NetImgLib.Filters.Clean)
                End If

            Case "Unsharp"
                If IdFilters("Unsharp") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Unsharp", FilterId)
                    Filter.Add(New NetImgLib.Filters.UnsharpMask)
                End If

            Case "Blur"
                If IdFilters("Blur") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Blur", FilterId)
                    Filter.Add(New NetImgLib.Filters.GaussianBlur)
                End If

            Case "Vigneting"
                If IdFilters("Vigneting") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Vigneting", FilterId)
                    Filter.Add(New NetImgLib.Filters.Vigneting)
                End If

            Case "Brightness"
                ' One tab registers three names with consecutive indices and adds three filters in
                ' the same order, keeping the counts aligned. For example, after Clean at 0, these
                ' take 1, 2 and 3.
                If IdFilters("Brightness") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Brightness", FilterId)
                    IdFilters.Add("Contrast", FilterId + 1)
                    IdFilters.Add("Saturation", FilterId + 2)
                    Filter.Add(New AForge.Imaging.Filters.BrightnessCorrection)
                    Filter.Add(New AForge.Imaging.Filters.ContrastCorrection)
                    Filter.Add(New AForge.Imaging.Filters.SaturationCorrection)
                End If

            Case "Gamma"
                If IdFilters("Gamma") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Gamma", FilterId)
                    Filter.Add(New AForge.Imaging.Filters.GammaCorrection)
                End If

            Case "Convolution"
                If IdFilters("Convolution") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Convolution", FilterId)
                    Filter.Add(New NetImgLib.Filters.Convolution)
                End If

            Case "Sigma"
                ' The tab Tag is "Sigma", but the registered name is "SigmaReject".
                If IdFilters("SigmaReject") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("SigmaReject", FilterId)
                    Filter.Add(New NetImgLib.Filters.SigmaReject)
                End If
            Case "MinMax"
                If IdFilters("MinMax") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("MinMax", FilterId)
                    Filter.Add(New NetImgLib.Filters.MinMax)
                End If
            Case "Median"
                If IdFilters("Median") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("Median", FilterId)
                    Filter.Add(New AForge.Imaging.Filters.Median)
                End If
            Case "SelectiveUnsharpMask"
                If IdFilters("SelectiveUnsharpMask") Is Nothing Then
                    Dim FilterId As Integer = IdFilters.Count
                    IdFilters.Add("SelectiveUnsharpMask", FilterId)
                    Filter.Add(New NetImgLib.Filters.SelectiveUnsharpMask)
                End If

        End Select
        ' Preview runs after every rebuild, even when nothing new was added.
        Preview()
    End Sub


    Private Sub cMatrix_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMatrix.SelectedIndexChanged
        ' While bStart is True, changing the preset neither reloads the kernel nor previews.
        If bStart = False Then
            SelectFilter()
            Preview()
        End If
    End Sub

    Private Sub SelectFilter()
        ' All four tables are emptied so that only the table for the current size holds preset
        ' rows. AcceptChanges commits the cleared state.
        DSFilter.Tables("3x3").Rows.Clear()
        DSFilter.Tables("5x5").Rows.Clear()
        DSFilter.Tables("7x7").Rows.Clear()
        DSFilter.Tables("9x9").Rows.Clear()
        DSFilter.AcceptChanges()

        ' The combo index picks the preset. An index outside 0 to 12 leaves every table empty.
        Select Case cMatrix.SelectedIndex
            Case 0 'Mean filter
                MeanFilter()
            Case 1 'Low pass filter
                LowPassFilter()
            Case 2 'Small Low pass filter
                SmallLowPassFilter()
            Case 3 'High pass filter
                HightPassFilter()
            Case 4 'edge detector
                EOBorderFilter()
            Case 5 'Nort-South
                NSBorderFilter()
            Case 6 'Northeast/Southwest
                NESOBorderFilter()
            Case 7 'Northwest/Southeast
                NOSEBorderFilter()
            Case 8 'laplacian
                LaplacianFilter()
            Case 9 'Sharpen
                SharpenFilter()
            Case 10 'Outline Shadow
                OShadowFilter()
            Case 11 'North Shadow
                NShadowFilter()
            Case 12 'Mexican Hat
                MexicanHatFilter()
        End Select

        ' The grid is bound to the table named after MatrixSize. Any size other than 3, 5, 7 or 9
        ' leaves the previous binding in place.
        Select Case MatrixSize
            Case 3
                grdConvolution.SetDataBinding(DSFilter, "3x3")
            Case 5
                grdConvolution.SetDataBinding(DSFilter, "5x5")
            Case 7
                grdConvolution.SetDataBinding(DSFilter, "7x7")
            Case 9
                grdConvolution.SetDataBinding(DSFilter, "9x9")
        End Select
    End Sub

    ''' <summary>
    ''' Fills the table for MatrixSize with a square of 1s. A size of 5 gives five rows of five 1s;
    ''' any other size adds nothing.
    ''' </summary>
    Private Sub MeanFilter()
        Select Case MatrixSize
            Case 3
                DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})
                DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})
                DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})

            Case 5
                DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
                DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
                DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
                DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
                DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

            Case 7
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})

            Case 9
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
                DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        End Select

        ' Committing makes the preset rows Unchanged rather than Added, so later grid edits are
        ' the only pending changes.
        DSFilter.AcceptChanges()
    End Sub
End Class
