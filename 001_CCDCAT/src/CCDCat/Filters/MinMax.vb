' A WinForms user control that holds the settings of a minimum/maximum filter: its type, radius,
' amount and whether the window is circular. Load writes defaults into the fields and both track
' bars. Scrolling a bar updates its field and its text box. Releasing the mouse on a bar, or
' toggling an option button or the checkbox, raises Apply so a listener can read the properties
' and rerun the filter.
Imports CCDCat.CCDCat.FilterControl

Namespace CCDCat.Filters

    Public Class MinMax
        Inherits System.Windows.Forms.UserControl
        Implements IFilterControl

        Enum MaxMinType
            Minimum
            Maximum
        End Enum

#Region "Local Variables"
        Private _filtertype As MaxMinType
        Private _radious As Double
        Private _amount As Double
        Private _circularwindow As Boolean
#End Region

#Region "Events"
        ''' <summary>
        ''' Apply carries no arguments, so a handler has to read FilterType, Radious, Amount and
        ''' CircularWindow from this control.
        ''' </summary>
        Public Event Apply() Implements IFilterControl.Apply
#End Region

        Public Property FilterType() As MaxMinType
            Get
                Return _filtertype
            End Get
            Set(ByVal Value As MaxMinType)
                _filtertype = Value
            End Set
        End Property
        ''' <summary>
        ''' The bar only ever stores whole numbers here, but the setter accepts any Double and does
        ''' not move the bar.
        ''' </summary>
        Public Property Radious() As Double
            Get
                Return _radious
            End Get
            Set(ByVal Value As Double)
                _radious = Value
            End Set
        End Property
        Public Property Amount() As Double
            Get
                Return _amount
            End Get
            Set(ByVal Value As Double)
                _amount = Value
            End Set
        End Property
        Public Property CircularWindow() As Boolean
            Get
                Return _circularwindow
            End Get
            Set(ByVal Value As Boolean)
                _circularwindow = Value
            End Set
        End Property

        Private Sub MinMax_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            _radious = 3
            BarMinMaxSize.Value = CInt(_radious)
            _amount = 100
            BarMinMaxPorcent.Value = CInt(_amount)
            _filtertype = MaxMinType.Minimum
            _circularwindow = True
        End Sub

        Private Sub BarMinMaxSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarMinMaxSize.Scroll
            ' Scroll only records the value; Apply waits for MouseUp, so dragging from 3 to 7
            ' reruns the filter once rather than at every tick.
            _radious = BarMinMaxSize.Value
            TMinMaxSize.Text = CStr(_radious)
        End Sub

        Private Sub BarMinMaxSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMinMaxSize.MouseUp
            RaiseEvent Apply()
        End Sub
        Private Sub BarMinMaxPorcent_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarMinMaxPorcent.Scroll
            _amount = BarMinMaxPorcent.Value
            TMinMaxPorcent.Text = CStr(_amount)
        End Sub

        Private Sub BarMinMaxPorcent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMinMaxPorcent.MouseUp
            RaiseEvent Apply()
        End Sub

        Private Sub optMinimum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMinimum.CheckedChanged
            ' IIf returns Object and evaluates both branches, hence the CType. Both option
            ' handlers read only optMinimum, so they agree whichever button fired.
            _filtertype = CType(IIf(optMinimum.Checked, MaxMinType.Minimum, MaxMinType.Maximum), MaxMinType)
            RaiseEvent Apply()
        End Sub

        Private Sub optMaximum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMaximum.CheckedChanged
            _filtertype = CType(IIf(optMinimum.Checked, MaxMinType.Minimum, MaxMinType.Maximum), MaxMinType)
            RaiseEvent Apply()
        End Sub

        Private Sub chkMinMaxCircularKernel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMinMaxCircularKernel.CheckedChanged
            _circularwindow = chkMinMaxCircularKernel.Checked
            RaiseEvent Apply()
        End Sub

    End Class

End Namespace
