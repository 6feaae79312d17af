Imports CCDCat.CCDCat.FilterControl

Namespace CCDCat.Filters

    ''' <summary>
    ''' Settings panel for the vignetting filter. Fields, ranges and defaults follow the
    ''' vignetting tab of the older Filtros form; the host reads the properties when Apply is raised.
    ''' </summary>
    Public Class Vigneting
        Inherits System.Windows.Forms.UserControl
        Implements IFilterControl

        Public Event Apply() Implements IFilterControl.Apply

        ' Defaults match the designer: bars at 300 (radius 30), 100 %, size 7 and gamma 130 (1.3).
        Private _radious As Double = 30
        Private _porcent As Double = 100
        Private _applyminimum As Boolean = True
        Private _minimumsize As Integer = 7
        Private _minimumcircular As Boolean = True
        Private _applygamma As Boolean = False
        Private _gammafactor As Double = 1.3
        Private _operation As CCDCatImgLib.Filters.ImgMathOp = CCDCatImgLib.Filters.ImgMathOp.Difference

        ''' <summary>Gaussian blur radius of the background model, 0.2 to 50.</summary>
        Public ReadOnly Property Radious() As Double
            Get
                Return _radious
            End Get
        End Property
        ''' <summary>Percentage of the difference kept, 1 to 100.</summary>
        Public ReadOnly Property Porcent() As Double
            Get
                Return _porcent
            End Get
        End Property
        Public ReadOnly Property ApplyMinimum() As Boolean
            Get
                Return _applyminimum
            End Get
        End Property
        ''' <summary>Window of the minimum filter, 1 to 15.</summary>
        Public Shadows ReadOnly Property MinimumSize() As Integer
            Get
                Return _minimumsize
            End Get
        End Property
        Public ReadOnly Property MinimumCircular() As Boolean
            Get
                Return _minimumcircular
            End Get
        End Property
        Public ReadOnly Property ApplyGamma() As Boolean
            Get
                Return _applygamma
            End Get
        End Property
        ''' <summary>Gamma factor, 0 to 5; the library skips it when it is 1.</summary>
        Public ReadOnly Property GammaFactor() As Double
            Get
                Return _gammafactor
            End Get
        End Property
        Public ReadOnly Property Operation() As CCDCatImgLib.Filters.ImgMathOp
            Get
                Return _operation
            End Get
        End Property

        Private Sub Vigneting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Written here so the decimal separator follows the current culture.
            TVigBlurRadious.Text = CStr(_radious)
            TVigGamma.Text = CStr(_gammafactor)
        End Sub

        ''' <summary>
        ''' Scroll only stores the value; Apply waits for MouseUp so the filter is not re-run on
        ''' every step of a drag.
        ''' </summary>
        Private Sub BarVigGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigGauss.Scroll
            ' The bar counts tenths: 2..500 gives 0.2..50.
            _radious = BarVigGauss.Value / 10
            TVigBlurRadious.Text = CStr(_radious)
        End Sub

        Private Sub BarVigGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigGauss.MouseUp
            RaiseEvent Apply()
        End Sub

        Private Sub BarVigPercent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigPercent.Scroll
            _porcent = BarVigPercent.Value
            TVigPercent.Text = CStr(BarVigPercent.Value)
        End Sub

        Private Sub BarVigPercent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigPercent.MouseUp
            RaiseEvent Apply()
        End Sub

        Private Sub BarVigSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigSize.Scroll
            _minimumsize = BarVigSize.Value
            TVigSize.Text = CStr(BarVigSize.Value)
        End Sub

        Private Sub BarVigSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigSize.MouseUp
            ' The size only matters while the minimum is applied.
            If _applyminimum Then RaiseEvent Apply()
        End Sub

        Private Sub BarVigGamma_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigGamma.Scroll
            ' The bar counts hundredths: 130 gives 1.3.
            _gammafactor = BarVigGamma.Value / 100
            TVigGamma.Text = CStr(_gammafactor)
        End Sub

        Private Sub BarVigGamma_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarVigGamma.MouseUp
            ' The factor only matters while gamma is applied.
            If _applygamma Then RaiseEvent Apply()
        End Sub

        Private Sub chkApplyMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyMinimum.CheckedChanged
            _applyminimum = chkApplyMinimum.Checked
            RaiseEvent Apply()
        End Sub

        Private Sub chkApplyGamma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyGamma.CheckedChanged
            _applygamma = chkApplyGamma.Checked
            RaiseEvent Apply()
        End Sub

        Private Sub chkVigCircularKernel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVigCircularKernel.CheckedChanged
            _minimumcircular = chkVigCircularKernel.Checked
            RaiseEvent Apply()
        End Sub

        Private Sub optOperation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDiferencia.CheckedChanged, optDivision.CheckedChanged
            ' Switching fires for both buttons; only the one being checked applies.
            If Not CType(sender, System.Windows.Forms.RadioButton).Checked Then Exit Sub
            If optDivision.Checked Then
                _operation = CCDCatImgLib.Filters.ImgMathOp.Divide
            Else
                _operation = CCDCatImgLib.Filters.ImgMathOp.Difference
            End If
            RaiseEvent Apply()
        End Sub

    End Class

End Namespace
