' Shows the Fourier spectrum of the image held by an ImgContainer and lets the user filter it,
' writing the filtered result back to that container. On load the source bitmap is
' forward-transformed, shown here, and kept as an untouched clone. Clicks either erase small
' spectrum regions or set a low/high cutoff pair, and CalcFilter then applies an ideal or
' Butterworth band filter. After each change the spectrum is inverse-transformed to refresh the
' source image and transformed forward again, so CImage stays in the frequency domain between
' events.
Imports AForge.Math
Imports NetImgLib.Imaging

Public Class ImgFFTContainer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Source container; its Image is read once at load, and its img box receives every filtered
    ''' result.
    ''' </summary>
    Private WithEvents m_ImageFrm As ImgContainer
    Private m_Zoom As Integer
    ''' <summary>
    ''' Stays False until Load finishes, so option and text events raised earlier skip CalcFilter
    ''' while CImage is still Nothing.
    ''' </summary>
    Private bLoaded As Boolean = False
    Dim CImage As ComplexRGBImage
    ''' <summary>
    ''' Unfiltered spectrum; every filter starts from a copy of it, so filters never stack.
    ''' </summary>
    Dim CImgClone As ComplexRGBImage
    ''' <summary>
    ''' Cutoff radii in unzoomed pixels, kept so that FLow &lt;= FHight.
    ''' </summary>
    Dim FLow, FHight As Integer
    Dim FHMax As Integer
    Dim w, h As Integer

    Public WriteOnly Property ImageFrm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            m_ImageFrm = Value
        End Set
    End Property

    Public Property Zoom() As Integer
        Get
            Return m_Zoom
        End Get
        'Establece el zoom
        Set(ByVal Value As Integer)
            m_Zoom = Value
            If Not CImage Is Nothing Then
                img.SizeMode = PictureBoxSizeMode.StretchImage
                img.Size = New Size(CImage.WorkWidth * m_Zoom / 100, CImage.WorkHeight * m_Zoom / 100)
                If Me.ParentForm.Width > img.Width Then
                    Me.Width = img.Width + 10
                End If
                If Me.ParentForm.Height > img.Height + 130 Then
                    Me.Height = img.Height + 70
                End If
            End If
        End Set
    End Property

    Private Sub ImgFFTContainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CImage = New ComplexRGBImage
        CImage = CImage.FromBitmap(m_ImageFrm.Image, True)
        CImage.ForwardFourierTransform()
        img.Image = CImage.ToBitmap
        CImgClone = CImage.Clone
        w = CImage.WorkWidth
        h = CImage.WorkHeight
        FLow = 0
        ' Largest usable radius: for a 256x128 image it is 64.
        FHMax = Math.Min(w, h) / 2
        FHight = FHMax
        ' Registers this form with the source container.
        m_ImageFrm.FFTFrm = Me
        bLoaded = True
        m_Zoom = 100
        Me.Size = New Size(CImage.WorkWidth + 10, CImage.WorkHeight + 70)
    End Sub

    'Registra las coordenadas sobre las que se hace el clic y calcula el filtro
    Private Sub img_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img.MouseDown
        If chkPaint.Checked Then
            ' Converts the click to unzoomed spectrum pixels: at zoom 200, e.X = 100 gives x = 50.
            Dim x As Integer = (e.X * 100 / m_Zoom)
            Dim y As Integer = (e.Y * 100 / m_Zoom)
            ' Edits CImage, not CImgClone, so the next CalcFilter discards painted regions.
            CImage.ClearRegion(x, y, 2)
            img.Image.Dispose()
            img.Image = CImage.ToBitmap
            ' The inverse transform is needed to show the spatial image, and the forward one
            ' restores the spectrum for later edits.
            CImage.BackwardFourierTransform()
            m_ImageFrm.img.Image = CImage.ToBitmap
            CImage.ForwardFourierTransform()
        Else
            ' Horizontal distance from the spectrum centre: w = 256 at zoom 200 puts the centre at
            ' e.X = 256, so a click at 300 gives 22.
            Dim N As Integer = Math.Abs(e.X - w * m_Zoom / 200) * 100 / m_Zoom
            Select Case e.Button
                Case MouseButtons.Left
                    FLow = N
                Case MouseButtons.Right
                    FHight = N
            End Select
            ' A crossed pair, such as a left click outside the current high cutoff, restores the
            ' unfiltered spectrum and the full band.
            If FLow > FHight Then
                CImage.Dispose()
                CImage = Nothing
                CImage = CImgClone.Clone
                img.Image.Dispose()
                img.Image = CImage.ToBitmap
                m_ImageFrm.Reset()
                FLow = 0
                FHight = FHMax
            Else
                CalcFilter()
            End If
        End If
    End Sub

    'Calcula al filtro en base a las coordenadas del clic
    Private Sub CalcFilter()
        Me.Cursor = Cursors.WaitCursor
        CImage.Dispose()
        CImage = Nothing
        CImage = CImgClone.Clone
        If optIdeal.Checked = True Then
            CImage.IdealFilter(New Range(FLow, FHight), chkInverse.Checked)
        Else
            Dim Ord As Integer = 1
            ' A non-numeric order falls back to 1.
            If IsNumeric(TOrder.Text) Then Ord = TOrder.Text
            CImage.ButterworthFilter(New Range(FLow, FHight), Ord, chkInverse.Checked)
        End If
        img.Image.Dispose()
        img.Image = CImage.ToBitmap
        ' Same inverse-then-forward round trip as in painting.
        CImage.BackwardFourierTransform()
        m_ImageFrm.img.Image = CImage.ToBitmap
        CImage.ForwardFourierTransform()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub optIdeal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optIdeal.CheckedChanged
        If bLoaded Then
            If optIdeal.Checked Then CalcFilter()
        End If
    End Sub

    Private Sub optButterworth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optButterworth.CheckedChanged
        If bLoaded Then
            If optButterworth.Checked Then CalcFilter()
        End If
        grButt.Visible = optButterworth.Checked
    End Sub

    Private Sub TOrder_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOrder.TextChanged
        If bLoaded Then CalcFilter()
    End Sub

    Private Sub chkInverse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInverse.CheckedChanged
        If bLoaded Then CalcFilter()
    End Sub

    Private Sub Zoom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If bLoaded Then
            img.SizeMode = PictureBoxSizeMode.StretchImage
            img.Size = New Size(img.Image.Width * m_Zoom / 100, img.Image.Height * m_Zoom / 100)
        End If
    End Sub
End Class
