' Holds the tuning values for an image filter and lets the user edit them through trackbars, a
' check box and three channel combo boxes. Each control writes its scaled value into a private
' field, and the matching public property returns that field, so a host reads the current
' parameters through the properties. Trackbars update their field and text box while scrolling,
' but raise Apply only on mouse release. The check box and combo boxes raise Apply at once. The
' _Init flag is set only during Load and keeps Apply from firing while defaults and combo items
' are set up.
Option Strict Off
Option Explicit On

Namespace CCDCat.Filters
Public Class DDP
    Inherits System.Windows.Forms.UserControl
    Implements FilterControl.IFilterControl


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' Backing fields for the filter parameters. Load gives them starting values, and the trackbar
    ''' handlers later overwrite them with rescaled bar values.
    ''' </summary>
    Dim _Radious As Double
    Dim _k As Double
    Dim _a As Double
    Dim _b As Double
    Dim _colorenhance As Boolean

    ''' <summary>
    ''' Channel masks are stored as 2 minus the combo index, so R maps to 2, G to 1 and B to 0.
    ''' </summary>
    Dim crm As Integer
    Dim cgm As Integer
    Dim cbm As Integer

    ''' <summary>
    ''' True only while Load runs. The check box and combo handlers test it to skip raising Apply.
    ''' </summary>
    Dim _Init As Boolean

    Public Event Apply() Implements FilterControl.IFilterControl.Apply
    Public Property Radious() As Double
        Get
            Return _Radious
        End Get
        Set(ByVal value As Double)
            _Radious = value
        End Set
    End Property
    Public Property K() As Double
        Get
            Return _k
        End Get
        Set(ByVal value As Double)
            _k = value
        End Set
    End Property
    Public Property A() As Double
        Get
            Return _a
        End Get
        Set(ByVal value As Double)
            _a = value
        End Set
    End Property
    Public Property B() As Double
        Get
            Return _b
        End Get
        Set(ByVal value As Double)
            _b = value
        End Set
    End Property
    Public Property ColorEnhance() As Boolean
        Get
            Return _colorenhance
        End Get
        Set(ByVal value As Boolean)
            _colorenhance = value
        End Set
    End Property
    Public Property ColorRMask() As Integer
        Get
            Return crm
        End Get
        Set(ByVal value As Integer)
            crm = value
        End Set
    End Property

    Public Property ColorGMask() As Integer
        Get
            Return cgm
        End Get
        Set(ByVal value As Integer)
            cgm = value
        End Set
    End Property

    Public Property ColorBMask() As Integer
        Get
            Return cbm
        End Get
        Set(ByVal value As Integer)
            cbm = value
        End Set
    End Property

    ''' <summary>
    ''' Setting each SelectedIndex fires its SelectedIndexChanged handler, which rewrites crm, cgm
    ''' and cbm. Index 2 gives 0 and index 0 gives 2, matching the values assigned just above.
    ''' Because _Init is still True, those handlers do not raise Apply.
    ''' </summary>
    Private Sub DDP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _Init = True
        _Radious = 2
        _k = 2
        _a = 1
        _b = 0
        _colorenhance = False
        crm = 0
        cgm = 2
        cbm = 2
        cRMask.Items.Add("R")
        cRMask.Items.Add("G")
        cRMask.Items.Add("B")
        cRMask.SelectedIndex = 2
        cGMask.Items.Add("R")
        cGMask.Items.Add("G")
        cGMask.Items.Add("B")
        cGMask.SelectedIndex = 0
        cBMask.Items.Add("R")
        cBMask.Items.Add("G")
        cBMask.Items.Add("B")
        cBMask.SelectedIndex = 0
        cRMask.Enabled = False
        cGMask.Enabled = False
        cBMask.Enabled = False
        _Init = False
    End Sub

    ''' <summary>
    ''' Apply is raised on mouse release rather than on each Scroll step, so listeners get one
    ''' notification per drag.
    ''' </summary>
    Private Sub BarBlurGauss_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarBlurGauss.MouseUp
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' The bar value is in tenths, so a value of 25 gives a radius of 2.5.
    ''' </summary>
    Private Sub BarBlurGauss_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarBlurGauss.Scroll
        _Radious = BarBlurGauss.Value / 10
        TBlur.Text = _Radious.ToString
    End Sub
    Private Sub BarK_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarK.MouseUp
        RaiseEvent Apply()
    End Sub
    ''' <summary>
    ''' The bar value is in hundredths, so a value of 250 gives K = 2.5.
    ''' </summary>
    Private Sub BarK_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarK.Scroll
        _k = BarK.Value / 100
        TK.Text = _k.ToString()
    End Sub
    Private Sub BarA_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarA.MouseUp
        RaiseEvent Apply()
    End Sub
    ''' <summary>
    ''' The bar value is in ten-thousandths, shown with two significant digits, so 5000 gives 0.5.
    ''' </summary>
    Private Sub BarA_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarA.Scroll
        _a = BarA.Value / 10000
        TA.Text = _a.ToString("G2")
    End Sub
    Private Sub BarB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarB.MouseUp
        RaiseEvent Apply()
    End Sub
    ''' <summary>
    ''' The bar is offset by 2000 so it can produce negative values: 0 gives -0.2, 2000 gives 0 and
    ''' 3000 gives 0.1.
    ''' </summary>
    Private Sub BarB_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarB.Scroll
        _b = (BarB.Value - 2000) / 10000
        TB.Text = _b.ToString("G2")
    End Sub
    ''' <summary>
    ''' The combo boxes can be used only while color enhance is checked.
    ''' </summary>
    Private Sub chkColorEnhance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkColorEnhance.CheckedChanged
        _colorenhance = chkColorEnhance.Checked
        cRMask.Enabled = _colorenhance
        cGMask.Enabled = _colorenhance
        cBMask.Enabled = _colorenhance
        If Not _Init Then
            RaiseEvent Apply()
        End If
    End Sub


    ''' <summary>
    ''' Reverses the list order R, G, B into mask values 2, 1, 0, so choosing G stores 1.
    ''' </summary>
    Private Sub cRMask_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cRMask.SelectedIndexChanged
        crm = 2 - cRMask.SelectedIndex
        If Not _Init Then
            RaiseEvent Apply()
        End If
    End Sub

    Private Sub cGMask_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cGMask.SelectedIndexChanged
        cgm = 2 - cGMask.SelectedIndex
        If Not _Init Then
            RaiseEvent Apply()
        End If
    End Sub

    Private Sub cBMask_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cBMask.SelectedIndexChanged
        cbm = 2 - cBMask.SelectedIndex
        If Not _Init Then
            RaiseEvent Apply()
        End If
    End Sub
End Class
End Namespace
