' A modal dialog that reads two sexagesimal values and stores each as one decimal number. The
' first is hours, minutes and seconds; the second is signed degrees, minutes and seconds. The
' KeyUp handlers move focus to the next field after two digits are typed, and the last field wraps
' back to the first. The GotFocus handlers select a field's whole text so that typing replaces it.
' Apply computes both results and closes with OK, and the caller then reads AR and DC.
Imports System.Windows.Forms

Public Class inputCoord
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only cmdApply_Click writes these from the fields, so read AR and DC after the dialog returns
    ''' OK.
    ''' </summary>
    Private m_AR As Double
    Private m_DC As Double

    Public Property AR() As Double
        Get
            Return m_AR
        End Get
        Set(ByVal Value As Double)
            m_AR = Value
        End Set
    End Property

    Public Property DC() As Double
        Get
            Return m_DC
        End Get
        Set(ByVal Value As Double)
            m_DC = Value
        End Set
    End Property

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' Converts to decimal hours as h + m/60 + s/3600. For example, 5, 30 and 36 give 5 + 0.5 +
        ' 0.01 = 5.51.
        m_AR = Convert.ToDouble(Me.ARh.Value) + Convert.ToDouble(Me.ARm.Value) / 60 + Convert.ToDouble(Me.ARs.Value) / 3600
        ' The magnitude is built from the absolute degrees, and the sign is applied afterwards.
        ' This way minutes and seconds add to the size of a negative value instead of cancelling
        ' it.
        m_DC = Math.Abs(Convert.ToDouble(Me.DCg.Value)) + Convert.ToDouble(Me.DCm.Value) / 60 + Convert.ToDouble(Me.DCs.Value) / 3600
        ' The text test catches an entry of "-0", whose Value is 0 but which is still negative.
        ' For example, -0, 30 and 0 give 0.5, which is then negated to -0.5.
        If Me.DCg.Value < 0 Or Me.DCg.Text.StartsWith("-") Then
            m_DC = -m_DC
        End If
        ' Setting DialogResult closes a modal form and returns OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub inputCoord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the cursor in the first hours field when the dialog opens.
        Me.ARh.Focus()
    End Sub

    Private Sub ARh_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ARh.GotFocus
        ' Selects the whole text so that new digits overwrite the old value.
        Me.ARh.Select(0, Me.ARh.Text.Length)
    End Sub

    Private Sub ARm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ARm.GotFocus
        Me.ARm.Select(0, Me.ARm.Text.Length)
    End Sub

    Private Sub ARs_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ARs.ValueChanged
        ' Also reselects after a value change, so the next keystroke replaces the seconds.
        Me.ARs.Select(0, Me.ARs.Text.Length)
    End Sub

    Private Sub ARs_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ARs.GotFocus
        Me.ARs.Select(0, Me.ARs.Text.Length)
    End Sub

    Private Sub DCg_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCg.GotFocus
        Me.DCg.Select(0, Me.DCg.Text.Length)
    End Sub

    Private Sub DCm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCm.GotFocus
        Me.DCm.Select(0, Me.DCm.Text.Length)
    End Sub

    Private Sub DCs_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCs.GotFocus
        Me.DCs.Select(0, Me.DCs.Text.Length)
    End Sub

    Private Sub ValueARh(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ARh.KeyUp
        ' Advances only once two characters are present, and only for an hour from 0 to 23.
        ' Otherwise focus stays on this field for a retype.
        If Me.ARh.Text.Length = 2 Then
            If Me.ARh.Value >= 0 And Me.ARh.Value < 24 Then
                Me.ARm.Focus()
            Else
                Me.ARh.Focus()
            End If
        End If

    End Sub

    Private Sub ValueARm(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ARm.KeyUp
        If Me.ARm.Text.Length = 2 Then
            If Me.ARm.Value >= 0 And Me.ARh.Value < 24 Then
                Me.ARs.Focus()
            Else
                Me.ARm.Focus()
            End If
        End If
    End Sub

    Private Sub ValueARs(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ARs.KeyUp
        If Me.ARs.Text.Length = 2 Then
            If Me.ARs.Value >= 0 And Me.ARh.Value < 24 Then
                Me.DCg.Focus()
            Else
                Me.ARs.Focus()
            End If
        End If
    End Sub

    Private Sub ValueDCg(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCg.KeyUp
        ' The length includes a leading minus, so a negative entry such as "-45" needs three
        ' characters to advance.
        If (Me.DCg.Text.Length = 2 And Me.DCg.Text.Substring(0, 1) <> "-") Or (Me.DCg.Text.Length = 3 And Me.DCg.Text.Substring(0, 1) = "-") Then
            If Me.DCg.Value >= -90 And Me.ARh.Value <= 90 Then
                Me.DCm.Focus()
            Else
                Me.DCg.Focus()
            End If
        End If
    End Sub

    Private Sub ValueDCm(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCm.KeyUp
        If Me.DCm.Text.Length = 2 Then
            If Me.DCm.Value >= 0 And Me.ARh.Value < 60 Then
                Me.DCs.Focus()
            Else
                Me.DCm.Focus()
            End If
        End If
    End Sub

    Private Sub ValueDCs(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCs.KeyUp
        If Me.DCs.Text.Length = 2 Then
            If Me.DCs.Value >= 0 And Me.ARh.Value < 60 Then
                ' After the last field, focus returns to the hours field instead of moving to a
                ' button.
                Me.ARh.Focus()
            Else
                Me.DCs.Focus()
            End If
        End If
    End Sub

End Class
