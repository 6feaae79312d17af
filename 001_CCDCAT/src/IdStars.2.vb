' Lists the stars found in the bound astrometry data so the user can give them sky coordinates
' before they move into the known-stars table. Selecting a grid row redraws the linked image form
' with red and yellow circles around that star. Double-clicking a row edits its A.R. and Dec.
' through the inputCoord dialog. Apply copies rows that have coordinates into KnownStarsData and
' closes the form. AstroData and ImageFrm have to be set before the form loads or a row is
' selected.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class IdStars

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Image form whose displayed picture is replaced by marked copies; it must be set before any
    ''' row is selected.
    ''' </summary>
    Private WithEvents m_ImageFrm As ImgContainer
    Public WriteOnly Property ImageFrm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            m_ImageFrm = Value
        End Set
    End Property

    Private _data As Astrometry.AstrometryData
    Public Property AstroData() As Astrometry.AstrometryData
        Get
            Return _data
        End Get
        Set(ByVal Data As Astrometry.AstrometryData)
            _data = Data
        End Set
    End Property

    Private m_AR As Double  'Centro de la imagen
    Public Property CenterAR() As Double
        Get
            Return m_AR
        End Get
        Set(ByVal Value As Double)
            m_AR = Value
        End Set
    End Property

    Private m_DC As Double  'Centro de la imagen
    Public Property CenterDC() As Double
        Get
            Return m_DC
        End Get
        Set(ByVal Value As Double)
            m_DC = Value
        End Set
    End Property


    Private Sub IdStars_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Binding happens on Load, so AstroData must already be assigned.
        grdData.DataSource = _data.FoundStars
        FormatColumns()
        grdData.Refresh()
    End Sub

    Private Sub cmdCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim c As New inputCoord
        If c.ShowDialog = DialogResult.OK Then
            m_AR = c.AR
            m_DC = c.DC
        End If
        c.Dispose()
    End Sub

    Private Sub FormatColumns()
        Dim myTableStyle As New DataGridTableStyle
        ' This must equal the bound table's name, or the grid ignores this style and shows default
        ' columns.
        myTableStyle.MappingName = "FoundStars"

        Dim TextCol1 As New DataGridTextBoxColumn
        TextCol1.MappingName = "LocalX"
        TextCol1.HeaderText = "X"
        TextCol1.Width = 60
        myTableStyle.GridColumnStyles.Add(TextCol1)

        Dim TextCol2 As New DataGridTextBoxColumn()
        TextCol2.MappingName = "LocalY"
        TextCol2.HeaderText = "Y"
        TextCol2.Width = 60
        myTableStyle.GridColumnStyles.Add(TextCol2)

        Dim TextCol3 As New DataGridTextBoxColumn
        TextCol3.MappingName = "AR"
        TextCol3.HeaderText = "A.R."
        TextCol3.Width = 60
        myTableStyle.GridColumnStyles.Add(TextCol3)

        Dim TextCol4 As New DataGridTextBoxColumn
        TextCol4.MappingName = "DC"
        TextCol4.HeaderText = "Dec."
        TextCol4.Width = 60
        myTableStyle.GridColumnStyles.Add(TextCol4)

        grdData.TableStyles.Clear()
        grdData.TableStyles.Add(myTableStyle)

        grdData.AllowNavigation = False
        grdData.AllowSorting = True
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        'Translado las estrellas encontradas a la tabla notificada
        Dim dr As DataRow
        Dim rNew As DataRow
        For Each dr In _data.FoundStars.Rows
            ' Only rows with both coordinates nonzero are copied; for example, AR 5.2 with Dec 0
            ' is skipped.
            If Not dr("AR") = 0 And Not dr("DC") = 0 Then
                ' Flags the source row as transferred.
                dr("Assigned") = True
                rNew = _data.KnownStarsData.NewRow
                rNew("AR") = dr("AR")
                rNew("DC") = dr("DC")
                rNew("LocalX") = dr("LocalX")
                rNew("LocalY") = dr("LocalY")
                _data.KnownStarsData.Rows.Add(rNew)
            End If
        Next
        ' Commits the added rows and the Assigned flags so neither table holds pending changes.
        _data.KnownStarsData.AcceptChanges()
        _data.FoundStars.AcceptChanges()
        Close()
    End Sub


    Private m_Marked As Bitmap  'Última copia marcada que se mostró

    Private Sub grdData_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.CurrentCellChanged
        ' An index at or past the row count has no backing row, so the cursor is pulled back to
        ' the last row, which is then deleted and committed.
        If grdData.CurrentRowIndex >= _
        _data.FoundStars.Rows.Count Then
            grdData.CurrentRowIndex = _data.FoundStars.Rows.Count - 1
            _data.FoundStars.Rows(_data.FoundStars.Rows.Count - 1).Delete()
            _data.FoundStars.AcceptChanges()
            grdData.Refresh()
            Exit Sub
        End If
        Dim gr As Graphics
        Dim ind As Integer
        m_ImageFrm.Reset()
        Dim img As Bitmap
        'Obtengo una copia de la imagen
        img = CType(m_ImageFrm.Image.Clone, Bitmap)
        'creo el objeto de dibujo
        gr = Graphics.FromImage(img)
        'configuro el espacio de dibujo
        gr.CompositingQuality = CompositingQuality.HighQuality
        gr.SmoothingMode = SmoothingMode.HighQuality
        ind = grdData.CurrentRowIndex
        _data.FoundStars.AcceptChanges()

        ' Sorting is allowed, so the grid index is resolved through the DefaultView rather than
        ' the Rows order.
        Dim row As DataRow = _data.FoundStars.DefaultView(ind).Row
        Dim x As Double = row("LocalX")
        Dim y As Double = row("LocalY")
        Dim Rad As Double = row("Radious")
        gr.DrawEllipse(Pens.Red, FindCircleRect(x, y, Rad))
        ' The outer ring uses twice the radius; for x=40, y=30, Rad=5 the rectangles are
        ' (35,25,10,10) and (30,20,20,20).
        gr.DrawEllipse(Pens.Yellow, FindCircleRect(x, y, Rad * 2))
        ' The doubles convert implicitly to Integer here, so the centre pixel is the rounded
        ' position.
        img.SetPixel(x, y, Color.Red)
        gr.Dispose()
        ' The marked copy replaces the displayed picture, the bitmap shown before is disposed, and
        ' m_Marked keeps only the latest copy.
        Dim shown As System.Drawing.Image = m_ImageFrm.img.Image
        m_ImageFrm.img.Image = img
        shown.Dispose()
        If Not m_Marked Is Nothing Then m_Marked.Dispose()
        m_Marked = img
    End Sub

    Private Sub grdData_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.DataSourceChanged
        _data.FoundStars.AcceptChanges()
    End Sub

    Private Sub grdData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.DoubleClick
        Dim c As New inputCoord
        ' As with selection, the row is found through DefaultView so edits land on the sorted row
        ' that is shown.
        Dim row As DataRow = _data.FoundStars.DefaultView(grdData.CurrentRowIndex).Row
        c.AR = row("AR")
        c.DC = row("DC")
        ' Coordinates change only on OK; the dialog is disposed either way.
        If c.ShowDialog = DialogResult.OK Then
            row("AR") = c.AR
            row("DC") = c.DC
        End If
        c.Dispose()
    End Sub

End Class
