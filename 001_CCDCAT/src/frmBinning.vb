' Previews binning of the image held by an ImgContainer form. The combo box sets the block
' dimension, and the slider sets the divisor. Picking a dimension resets the slider's maximum and
' value to the dimension squared. Every change reruns the Binning filter on the container's
' RGBImage and swaps the displayed bitmap. ImageForm must be assigned before the form loads,
' because Load selects the first entry and that triggers the first preview.
Partial Public Class frmBinning
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private frm As ImgContainer

    Public WriteOnly Property ImageForm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            frm = Value
        End Set
    End Property

    Private _BinningDim As Integer
    Private _BinningDivisor As Integer

    Public ReadOnly Property BinningDim() As Integer
        Get
            Return _BinningDim
        End Get
    End Property

    Public ReadOnly Property BinningDivisor() As Integer
        Get
            Return _BinningDivisor
        End Get
    End Property

    Private Sub frmBinning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cBinning.SelectedIndex = 0
    End Sub

    Private Sub cBinning_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cBinning.SelectedIndexChanged
        ' The dimension is the index plus two, so index 1 gives dimension 3 and a maximum of 9.
        Dim NewMax As Integer = (cBinning.SelectedIndex + 2) ^ 2
        _BinningDim = cBinning.SelectedIndex + 2
        BarBinning.Maximum = NewMax
        BarBinning.Value = NewMax
        LBinning.Text = BarBinning.Value
        _BinningDivisor = BarBinning.Value
        ShowImage()
    End Sub

    Private Sub BarBinning_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarBinning.Scroll
        LBinning.Text = BarBinning.Value
        _BinningDivisor = BarBinning.Value
        ShowImage()
    End Sub

    Private Sub ShowImage()
        Dim binFilter As New CCDCatImgLib.Filters.Binning(_BinningDim, _BinningDivisor)
        Dim binImg As CCDCatImgLib.RGBImage = binFilter.Apply(frm.RGBImage)
        ' The old displayed bitmap is disposed before being replaced, so repeated previews do not
        ' hold onto stale images.
        frm.img.Image.Dispose()
        frm.img.Image = binImg.ToBitmap
        binImg.Dispose()
    End Sub


End Class
