' Shows a scrollable window onto an RGBImage inside a 1-pixel black frame, with an optional filter
' applied to just the visible region. The Image setter sizes and centres that window, and
' RefreshFilter renders the filtered bitmap that Paint draws. Dragging with the left button
' changes imageX/imageY, which Paint and RefreshFilter both read. While dragging, Paint shows the
' unfiltered bitmap, and on release the filter is run again for the new region.
Imports System.ComponentModel
Imports CCDCatImgLib

Public Class Preview

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows.Forms Form Designer.
        InitializeComponent()
    End Sub

#Region "Properties"

    Private _Image As RGBImage
    ' Source image, and its bitmap drawn while panning
    Private _Bitmap As Bitmap
    Public Property Image() As RGBImage
        Get
        End Get
        Set(ByVal Value As RGBImage)
            ' The control owns the assigned image, so replacing it disposes the old image and its
            ' bitmap.
            If (Not (_Image) Is Nothing) Then
                _Image.Dispose()
                _Image = Nothing
                _Bitmap.Dispose()
            End If

            _Image = Value

            If (Not (Value) Is Nothing) Then
                _Bitmap = _Image.ToBitmap()
                ' The window is the client size minus the 2-pixel frame, capped at the image size,
                ' and starts centred: a 302x202 control with a 1000x800 image gives 300x200 at
                ' offset (350, 300).
                areaWidth = Math.Min(ClientRectangle.Width - 2, _Image.Width)
                areaHeight = Math.Min(ClientRectangle.Height - 2, _Image.Height)
                imageX = (_Image.Width - areaWidth) / 2
                imageY = (_Image.Height - areaHeight) / 2
            End If

            RefreshFilter()
        End Set
    End Property

    ' Processing filter to preview
    Private _RGBFilter As CCDCatImgLib.Filters.IFilter
    Public WriteOnly Property RGBFilter() As CCDCatImgLib.Filters.IFilter
        Set(ByVal Value As CCDCatImgLib.Filters.IFilter)
            _RGBFilter = Value
            RefreshFilter()
        End Set
    End Property

#End Region

#Region "Preview & Zoom"
    Private previewImage As Bitmap

    Private areaWidth, areaHeight As Integer
    Private imageX, imageY As Integer
    Private tracking As Boolean = False
    Private startTrackingX, startTrackingY As Integer
    Private oldImageX, oldImageY As Integer
    Private blackPen As New Pen(Color.Black, 1)

    Public Sub RefreshFilter()

        '
        ' Clean-up
        '
        If (Not (previewImage) Is Nothing) Then
            previewImage.Dispose()
            previewImage = Nothing
        End If

        '
        '  Preview filtering
        '
        If ((Not (_Image) Is Nothing) And ((Not (_RGBFilter) Is Nothing) Or ((_RGBFilter) Is Nothing))) Then
            ' Only the visible rectangle is filtered, so the cost follows the window size rather
            ' than the whole image.
            Dim imageArea As New Rectangle(imageX, imageY, areaWidth, areaHeight)

            ' With no filter set, the call on Nothing throws and the exception is swallowed, so
            ' previewImage stays Nothing and Paint falls back to the raw bitmap.
            Try
                previewImage = _RGBFilter.Apply(_Image, imageArea).ToBitmap()
            Catch ex As Exception
            End Try
        End If

        Me.Invalidate()
    End Sub


    Private Sub Preview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        Dim areaW, areaH As Integer
        Dim r As Rectangle = ClientRectangle
        areaW = r.Width
        areaH = r.Height
        If (Not (_Image) Is Nothing) Then
            ' Adds 2 so the frame surrounds the image window.
            areaW = areaWidth + 2
            areaH = areaHeight + 2
        End If
        Dim x As Integer = (r.Width - areaW) >> 1
        Dim y As Integer = (r.Height - areaH) >> 1
        ' DrawRectangle covers width+1 pixels, hence the -1, so the frame spans exactly areaW; the
        ' image is then drawn one pixel inside.
        g.DrawRectangle(blackPen, x, y, areaW - 1, areaH - 1)
        x = x + 1
        y = y + 1

        If (Not (_Image) Is Nothing) Then
            If (previewImage Is Nothing) Then
                ' Draws the part of the full bitmap at the pan offset, since there is no filtered
                ' bitmap for the current window.
                g.DrawImage(_Bitmap, New Rectangle(x, y, areaWidth, areaHeight), imageX, imageY, areaWidth, areaHeight, GraphicsUnit.Pixel)
            Else
                g.DrawImage(previewImage, x, y, areaWidth, areaHeight)
            End If
        End If

    End Sub

    Private Sub Preview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If (Not (_Image) Is Nothing) Then
            Dim areaX, areaY As Integer
            Dim dx, dy As Integer

            If (Not (tracking)) Then
                ' This must match the placement used in Paint, or the hand cursor will not line up
                ' with the drawn image.
                areaX = ((ClientRectangle.Width - areaWidth - 2) >> 1) + 1
                areaY = ((ClientRectangle.Height - areaHeight - 2) >> 1) + 1

                If ((e.X >= areaX) And (e.Y >= areaY) And (e.X < areaX + areaWidth) And (e.Y < areaY + areaHeight)) Then
                    Me.Cursor = Cursors.Hand
                Else
                    Me.Cursor = Cursors.Default
                End If
            Else
                dx = e.X - startTrackingX
                dy = e.Y - startTrackingY

                ' Dragging right moves the view left. With width 1000, window 300, oldImageX 350
                ' and dx 50, the result is 300, clamped to 0..700.
                imageX = Math.Max(0, Math.Min(_Image.Width - areaWidth, oldImageX - dx))
                imageY = Math.Max(0, Math.Min(_Image.Height - areaHeight, oldImageY - dy))

                Me.Invalidate()
            End If

        End If
    End Sub

    Private Sub Preview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If ((Not (_Image) Is Nothing) And (e.Button = MouseButtons.Left)) Then
            tracking = True
            Me.Capture = True
            startTrackingX = e.X
            startTrackingY = e.Y
            oldImageX = imageX
            oldImageY = imageY

            ' The filtered bitmap covers only the old window, so it is dropped while panning.
            If (Not (previewImage) Is Nothing) Then
                previewImage.Dispose()
                previewImage = Nothing
            End If

            Me.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub Preview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If (tracking) Then
            tracking = False
            ' Capture keeps mouse events coming during the drag even when the pointer leaves the
            ' control.
            Me.Capture = False
            RefreshFilter()
            Me.Cursor = Cursors.Hand
        End If
    End Sub
#End Region

End Class
