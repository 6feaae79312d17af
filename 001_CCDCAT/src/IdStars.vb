' Dialog listing the stars found on an image in a grid bound to AstroData.FoundStars.
' Double-clicking a row opens an inputCoord dialog whose AR and DC are written back to that row on
' OK. Apply copies each row having both coordinates nonzero into KnownStarsData, marks it
' Assigned, commits both tables and closes. AstroData must be set before the form loads, because
' Load binds to it.
Imports CCDCatImgLib.Astrometry

Public Class IdStars

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private WithEvents m_ImageFrm As ImgContainer
    Public WriteOnly Property ImageFrm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            m_ImageFrm = Value
        End Set
    End Property

    Private _data As AstrometryData
    Public Property AstroData() As AstrometryData
        Get
            Return _data
        End Get
        Set(ByVal Value As AstrometryData)
            _data = Value
        End Set
    End Property
    Private m_AR As Double
    Private m_DC As Double
    Public Property CenterAR() As Double
        Get
            Return m_AR
        End Get
        Set(ByVal Value As Double)
            m_AR = Value
        End Set
    End Property
    Public Property CenterDC() As Double
        Get
            Return m_DC
        End Get
        Set(ByVal Value As Double)
            m_DC = Value
        End Set
    End Property

    Private Sub IdStars_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' _data is used directly here, so a form shown without AstroData fails on load.
        grdData.DataSource = _data.FoundStars
        FormatColumns()
        grdData.Refresh()
    End Sub

    Private Sub cmdCenter_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fr As New inputCoord
        If fr.ShowDialog = DialogResult.OK Then

            ' The center coordinates change only on OK; the dialog is disposed either way.
            m_AR = fr.AR
            m_DC = fr.DC
        End If
        fr.Dispose()
    End Sub
    Private Sub FormatColumns()
        Dim style As New DataGridTableStyle
        Dim cstyle As DataGridTextBoxColumn
        Dim cstyle2 As DataGridTextBoxColumn
        Dim cstyle3 As DataGridTextBoxColumn
        Dim cstyle4 As DataGridTextBoxColumn

        ' A DataGrid table style only applies when its MappingName matches the bound table's
        ' TableName.
        style.MappingName = "FoundStars"

        cstyle = New DataGridTextBoxColumn
        cstyle.MappingName = "LocalX"
        cstyle.HeaderText = "X"
        cstyle.Width = 60

        style.GridColumnStyles.Add(cstyle)

        cstyle2 = New DataGridTextBoxColumn
        cstyle2.MappingName = "LocalY"
        cstyle2.HeaderText = "Y"
        cstyle2.Width = 60

        style.GridColumnStyles.Add(cstyle2)

        cstyle3 = New DataGridTextBoxColumn
        cstyle3.MappingName = "AR"
        cstyle3.HeaderText = "A.R."
        cstyle3.Width = 60

        style.GridColumnStyles.Add(cstyle3)

        cstyle4 = New DataGridTextBoxColumn
        cstyle4.MappingName = "DC"
        cstyle4.HeaderText = "Dec."
        cstyle4.Width = 60

        style.GridColumnStyles.Add(cstyle4)


        grdData.TableStyles.Clear()
        grdData.TableStyles.Add(style)

        grdData.AllowNavigation = False
        grdData.AllowSorting = True


    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim foundstar As DataRow
        Dim knownstar As DataRow
        For Each foundstar In _data.FoundStars.Rows
            ' A row whose AR or DC is zero counts as unidentified and is not copied.
            If Not foundstar("AR") = 0 And Not foundstar("DC") = 0 Then
                foundstar("Assigned") = True
                knownstar = _data.KnownStarsData.NewRow
                knownstar("AR") = foundstar("AR")
                knownstar("DC") = foundstar("DC")
                knownstar("LocalX") = foundstar("LocalX")
                knownstar("LocalY") = foundstar("LocalY")
                _data.KnownStarsData.Rows.Add(knownstar)
            End If
        Next
        ' Committing leaves the added known stars and the Assigned flags in the Unchanged state.
        _data.KnownStarsData.AcceptChanges()
        _data.FoundStars.AcceptChanges()
        Me.Close()

    End Sub

    Private Sub grdData_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.CurrentCellChanged
        ' When the cursor reaches the grid's append row the index is moved back and the table's
        ' last row is deleted; with 5 rows, index 5 becomes 4 and the row at 4 is removed.
        If grdData.CurrentRowIndex >= _data.FoundStars.Rows.Count Then
            grdData.CurrentRowIndex = _data.FoundStars.Rows.Count - 1
            _data.FoundStars.Rows(_data.FoundStars.Rows.Count - 1).Delete()
            _data.FoundStars.AcceptChanges()
            grdData.Refresh()
        End If
    End Sub

    Private Sub grdData_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.DataSourceChanged
        ' Any pending edits in the table are committed whenever the grid is rebound.
        _data.FoundStars.AcceptChanges()
    End Sub

    Private Sub grdData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.DoubleClick
        Dim fr As New inputCoord
        ' Sorting is allowed, so the grid index is a position in DefaultView; going through the
        ' view finds the underlying row even after a sort.
        Dim row As DataRow = _data.FoundStars.DefaultView(grdData.CurrentRowIndex).Row
        ' The dialog starts from the row's current coordinates.
        fr.AR = row("AR")
        fr.DC = row("DC")
        If fr.ShowDialog() = DialogResult.OK Then
            row("AR") = fr.AR
            row("DC") = fr.DC
        End If
        fr.Dispose()
    End Sub
End Class
