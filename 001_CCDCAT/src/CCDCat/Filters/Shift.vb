' Keeps four integer shift amounts for up, down, left and right, each changed in steps of one by a
' pair of buttons on this Windows Forms control. Every click updates the matching label and raises
' Apply so the host can rerun the filter with the new values. Loading the control resets all four
' amounts to zero.
Imports CCDCat.CCDCat.FilterControl
Namespace CCDCat.Filters
Public Class Shift
    Implements IFilterControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Apply carries no arguments, so a handler must read the four Shift properties to learn the
    ''' current amounts.
    ''' </summary>
    Public Event Apply As IFilterControl.ApplyEventHandler Implements CCDCat.FilterControl.IFilterControl.Apply
    ''' <summary>
    ''' Nothing clamps these values, so they can go below zero: two clicks of cmdUSU starting from 0
    ''' give -2.
    ''' </summary>
    Dim nShiftUp, nShiftDown, nShiftLeft, nShiftRight As Integer

    Public Property ShiftUp() As Integer
        Get
            Return nShiftUp
        End Get
        Set(ByVal Value As Integer)
            nShiftUp = Value
        End Set
    End Property
    Public Property ShiftDown() As Integer
        Get
            Return nShiftDown
        End Get
        Set(ByVal Value As Integer)
            nShiftDown = Value
        End Set
    End Property
    Public Property ShiftLeft() As Integer
        Get
            Return nShiftLeft
        End Get
        Set(ByVal Value As Integer)
            nShiftLeft = Value
        End Set
    End Property
    Public Property ShiftRight() As Integer
        Get
            Return nShiftRight
        End Get
        Set(ByVal Value As Integer)
            nShiftRight = Value
        End Set
    End Property

    ''' <summary>
    ''' ShiftDown is set through its property, but that setter only assigns the field, so all four
    ''' amounts end up zero either way.
    ''' </summary>
    Private Sub Shift_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nShiftUp = 0
        ShiftDown = 0
        nShiftRight = 0
        nShiftLeft = 0
    End Sub

    ''' <summary>
    ''' Each handler changes its value and updates its label before raising Apply, so the label
    ''' already shows the new amount when listeners run.
    ''' </summary>
    Private Sub cmdUSU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUSU.Click
        ShiftUp = ShiftUp - 1
        lShiftValueUp.Text = ShiftUp.ToString
        RaiseEvent Apply()
    End Sub


    Private Sub cmdUSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUSD.Click
        ShiftUp = ShiftUp + 1
        lShiftValueUp.Text = ShiftUp.ToString
        RaiseEvent Apply()
    End Sub

    Private Sub cmdDSU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDSU.Click
        ShiftDown = ShiftDown - 1
        lShiftValueDown.Text = ShiftDown.ToString
        RaiseEvent Apply()
    End Sub

    Private Sub cmdDSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDSD.Click
        ShiftDown = ShiftDown + 1
        lShiftValueDown.Text = ShiftDown.ToString
        RaiseEvent Apply()
    End Sub

    Private Sub cmdLSL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLSL.Click
        ShiftLeft = ShiftLeft - 1
        lShiftValueLeft.Text = ShiftLeft.ToString
        RaiseEvent Apply()
    End Sub


    Private Sub cmdLSR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLSR.Click
        ShiftLeft = ShiftLeft + 1
        lShiftValueLeft.Text = ShiftLeft.ToString
        RaiseEvent Apply()
    End Sub

    Private Sub cmdRSL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRSL.Click
        ShiftRight = ShiftRight - 1
        lShiftValueRight.Text = ShiftRight.ToString
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' The right amount is raised by one, for example from 3 to 4, and then listeners are notified.
    ''' </summary>
    Private Sub cmdRSR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRSR.Click
        ShiftRight = ShiftRight + 1
        lShiftValueRight.Text = ShiftRight.ToString
        RaiseEvent Apply()
    End Sub


End Class
End Namespace
