' Lets the user build a chain of arithmetic operations between the image of one container window
' and other open images, preview the result and apply it. On load, the form clones the target
' image into a preview control and seeds the chain with a placeholder filter. InitData then fills
' the operator list, the list of open images and the grid that records each step. Changing the
' operator, operand image or amount previews only that single operation, while the add button
' appends it to the chain and previews the whole chain. Apply runs the chain on a fresh clone of
' the target image and either passes the result out through NewImage or replaces the container's
' image, then closes the form.
Imports CCDCatImgLib

Public Class ImgMath
    ''' <summary>
    ''' Raised by Apply when the new-image box is checked; this form passes the container argument
    ''' as Nothing.
    ''' </summary>
    Public Event NewImage(ByRef NewImg As RGBImage, ByVal title As String, ByRef frm As ImgContainer)
    Friend WithEvents fltPreview As Preview

    Public Sub New()
        MyBase.New()

        '    This call is required by the Windows Form Designer.
        InitializeComponent()

        '    Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Operand weight as a fraction: the scroll bar value divided by 100, so 50 gives 0.5. It is
    ''' set to 1 once loading ends.
    ''' </summary>
    Private _Porcent As Double
    Private TOpItems As New DataTable
    Private TMathOp As New DataTable
    ''' <summary>
    ''' Maps the index of each entry in the image combo to that window's RGBImage, so GetFilter can
    ''' find the operand from SelectedIndex.
    ''' </summary>
    Private aForms As New SortedList
    Public WriteOnly Property MForm() As MainForm
        Set(ByVal Value As MainForm)
            _MainForm = Value
        End Set
    End Property
    Private _MainForm As MainForm

    Private WithEvents m_ImageFrm As ImgContainer
    Public WriteOnly Property ImageFrm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            m_ImageFrm = Value
        End Set
    End Property

    Private Filter As Filters.FiltersSequence
    ''' <summary>
    ''' Holds one key per step in Filter, made of the operator code and the step's position. A
    ''' single "Nop" key marks the placeholder step.
    ''' </summary>
    Private IdFilters As SortedList
    Private bClosing As Boolean
    Private bLoaded As Boolean

    Private Sub ImgMath_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays False until setup ends, because binding the operator combo fires
        ' SelectedIndexChanged before the image list and preview filter are ready.
        bLoaded = False
        fltPreview = New Preview
        Me.Panel2.Controls.Add(fltPreview)
        fltPreview.Image = Nothing
        fltPreview.Location = New System.Drawing.Point(0, 0)
        fltPreview.Name = "fltPreview"
        fltPreview.Size = New System.Drawing.Size(256, 256)
        fltPreview.TabIndex = 33

        bClosing = False
        IdFilters = New SortedList
        Filter = New Filters.FiltersSequence
        ' The preview works on a clone, so previewing never alters the container's own image.
        fltPreview.Image = CType(m_ImageFrm.RGBImage.Clone(), RGBImage)
        ' Placeholder step; cmdAddMath removes it when the first real operation is added.
        IdFilters.Add("Nop", 0)
        Filter.Add(New Filters.DummyFilter)
        fltPreview.RGBFilter = Filter
        InitData()
        _Porcent = 1
        bLoaded = True
    End Sub

    Private Sub InitData()
        TMathOp = New DataTable
        TMathOp.Columns.Add(New DataColumn("Codigo", System.Type.GetType("System.String")))
        TMathOp.Columns.Add(New DataColumn("Descripcion", System.Type.GetType("System.String")))
        With TMathOp.Rows
            .Add(New Object() {"Nop", "Sin Operación"})
            .Add(New Object() {"Add", "Adición"})
            .Add(New Object() {"Sub", "Sustracción"})
            .Add(New Object() {"Dif", "Diferencia"})
            .Add(New Object() {"AbsDif", "Diferencia absoluta"})
            .Add(New Object() {"Div", "División"})
            .Add(New Object() {"NormDiv", "División Normalizada"})
            .Add(New Object() {"Mul", "Multiplicación"})
        End With
        Me.cOperator.DataSource = TMathOp
        Me.cOperator.ValueMember = "Codigo"
        Me.cOperator.DisplayMember = "Descripcion"

        aForms = New SortedList
        Dim frm As Form
        Dim imgFrm As ImgContainer
        For Each frm In _MainForm.MdiChildren
            ' Every image container is offered, so the list can include the target window's own
            ' image.
            If frm.Name = "ImgContainer" Then
                imgFrm = CType(frm, ImgContainer)
                cImage.Items.Add(imgFrm.Title)
                ' The key is the index of the item just added, matching cImage.SelectedIndex
                ' later.
                aForms.Add(cImage.Items.Count - 1, imgFrm.RGBImage)
            End If
        Next

        TOpItems = New DataTable
        TOpItems.Columns.Add(New DataColumn("Op", System.Type.GetType("System.String")))
        TOpItems.Columns.Add(New DataColumn("Image", System.Type.GetType("System.String")))
        TOpItems.Columns.Add(New DataColumn("Amount", System.Type.GetType("System.Double")))
        dgOp.DataSource = TOpItems

    End Sub
    ''' <summary>
    ''' Returns Nothing when no operator or image is chosen. Each filter captures the current
    ''' _Porcent, so later scroll changes leave filters already in the chain unchanged.
    ''' </summary>
    Private Function GetFilter() As Filters.IFilter
        If Not Me.cOperator.SelectedValue = Nothing And Not Me.cImage.Text = "" Then
            Select Case Me.cOperator.SelectedValue
                Case "Nop"
                    GetFilter = New Filters.DummyFilter
                Case "Add"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgAdd(aForms(Me.cImage.SelectedIndex), _Porcent)
                Case "Sub"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgSubstract(aForms(Me.cImage.SelectedIndex), _Porcent)
                Case "Dif"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgDifference(aForms(Me.cImage.SelectedIndex), _Porcent)
                Case "AbsDif"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgAbsDiff(aForms(Me.cImage.SelectedIndex), _Porcent)
                Case "Div"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgDiv(aForms(Me.cImage.SelectedIndex), _Porcent)
                Case "NormDiv"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgNormalizeDiv(aForms(Me.cImage.SelectedIndex), _Porcent)
                Case "Mul"
                    GetFilter = New CCDCatImgLib.ImgMath.ImgMul(aForms(Me.cImage.SelectedIndex), _Porcent)
            End Select
        End If
    End Function

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Cursor = Cursors.WaitCursor
        ' Runs the whole chain, not the preview. If nothing was added, the chain holds only the
        ' placeholder step.
        Dim mRGBImage As RGBImage = Filter.Apply(CType(m_ImageFrm.RGBImage.Clone(), RGBImage))
        Dim frm As ImgContainer
        If Me.chkNewImage.Checked Then
            RaiseEvent NewImage(mRGBImage, "Nueva Imagen", frm)
        Else
            ' The old image is disposed before the result takes its place.
            m_ImageFrm.RGBImage.Dispose()
            m_ImageFrm.RGBImage = mRGBImage
        End If
        Cursor = Cursors.Default
        Me.Close()
    End Sub


    Private Sub BarVigPercent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarVigPercent.Scroll
        ' A value of 25 shows "25" in the text box and stores 0.25.
        _Porcent = BarVigPercent.Value
        TVigPercent.Text = _Porcent
        _Porcent = _Porcent / 100
        If Not Me.cOperator.SelectedValue = Nothing And Not Me.cImage.Text = "" Then
            ' Only the single current operation is previewed here, not the accumulated chain.
            fltPreview.RGBFilter = GetFilter()
            fltPreview.RefreshFilter()
        End If
    End Sub


    Private Sub cmdAddMath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddMath.Click
        If Not Me.cOperator.SelectedValue = Nothing And Not Me.cImage.Text = "" Then
            Dim flt As Filters.IFilter = GetFilter()
            ' On the first add, the sole key is "Nop", so both lists are cleared to drop the
            ' placeholder. After that, keys look like "Add0", "Sub1".
            If IdFilters.GetKey(0) = "Nop" Then
                IdFilters.Clear()
                Filter.Clear()
            End If
            ' The count before adding becomes the new step's position, keeping keys unique.
            Dim i As Integer = IdFilters.Count()
            IdFilters.Add(Me.cOperator.SelectedValue + i.ToString, i)
            Filter.Add(flt)
            Dim oItems As DataRow = TOpItems.NewRow()
            oItems.Item("op") = Me.cOperator.SelectedValue
            oItems.Item("Image") = Me.cImage.Text
            ' The amount is recorded as the fraction actually passed to the filter.
            oItems.Item("Amount") = _Porcent
            TOpItems.Rows.Add(oItems)
            ' After an add, the preview shows the full chain again.
            fltPreview.RGBFilter = Filter
            fltPreview.RefreshFilter()
        End If
    End Sub

    Private Sub cOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cOperator.SelectedIndexChanged
        ' Skips previews while loading and when either choice is empty.
        If bLoaded AndAlso Not Me.cOperator.SelectedValue = Nothing And Me.cImage.Text <> "" Then
            fltPreview.RGBFilter = GetFilter()
            fltPreview.RefreshFilter()
        End If
    End Sub

    Private Sub cImage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cImage.SelectedIndexChanged
        If bLoaded AndAlso Not Me.cOperator.SelectedValue = Nothing And Me.cImage.Text <> "" Then
            fltPreview.RGBFilter = GetFilter()
            fltPreview.RefreshFilter()
        End If
    End Sub

End Class
