' A filter dialog that sets up one image filter, chosen by m_Filter when the form loads, and shows
' a live preview of it. Filtros_Load places the filter object(s) in a FiltersSequence and records
' each one's position under a name key in IdFilters. Each Preview call then finds the selected
' tab, copies that tab's sliders and checkboxes into the matching filter through those keys, and
' refreshes Preview1, which works on a clone of the image. For convolution, four DataTables (3x3
' to 9x9) hold the kernel values; MatrixSize chooses one, and CalcKernel copies it into Kernel.
' cmdApply_Click runs the sequence on the container's real image and either raises NewImage or
' replaces that image in place.
Imports AForge
Imports AForge.Imaging.Filters

Partial Public Class Filtros
    Inherits Form

    ''' <summary>
    ''' Signature for the NewImage event: the filtered bitmap, a window title, and a container
    ''' passed by reference; cmdApply_Click calls Focus on whatever container comes back through
    ''' frm.
    ''' </summary>
    Public Delegate Sub NewImageEventHandler(ByRef NewImg As Bitmap, title As String, ByRef frm As ImgContainer)

    ''' <summary>
    ''' Fills the kernel preset list and builds the four kernel tables, so it must run before
    ''' SelectFilter, which is called at its end. The tables get columns only; no rows are added
    ''' here, yet CalcKernel needs Rows.Count equal to MatrixSize.
    ''' </summary>
    Private Sub InitConvolutionFilter()
        Dim dt As DataTable
        Dim dc As DataColumn

        'Seleccionar matriz 3x3
        opt3x3.Checked = True
        ' MatrixSize is set directly because bStart is True during load, so opt3x3_CheckedChanged
        ' returns early and does not set it.
        MatrixSize = 3

        'Preparar tipo de kernel
        cMatrix.Items.Add("Media")
        cMatrix.Items.Add("Paso bajas")
        cMatrix.Items.Add("Paso bajos suave")
        cMatrix.Items.Add("Paso altas")
        cMatrix.Items.Add("Bordes E-O")
        cMatrix.Items.Add("Bordes N-S")
        cMatrix.Items.Add("Bordes NE-SO")
        cMatrix.Items.Add("Bordes NO-SE")
        cMatrix.Items.Add("Laplaciano")
        cMatrix.Items.Add("Sharpen")
        cMatrix.Items.Add("Sombra Oeste")
        cMatrix.Items.Add("Sombra Norte")
        cMatrix.Items.Add("Sombrero Mexicano")
        cMatrix.SelectedIndex = 0

        'Crear dataset de columnas
        DSFilter = New DataSet()

        'Crear 4 tablas diferentes
        'Tabla 1
        dt = New DataTable()
        ' The table names are lookup keys: CalcKernel fetches tables by them, and FormatColumns
        ' uses the same strings as MappingName, so all of these must match.
        dt.TableName = "3x3"

        'Crear 3 columnas
        dc = New DataColumn("C1", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C2", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C3", Type.GetType("System.Double"))
        dt.Columns.Add(dc)
        DSFilter.Tables.Add(dt)

        'Tabla 2
        dt = New DataTable()
        dt.TableName = "5x5"

        'Crear 5 columnas
        dc = New DataColumn("C1", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C2", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C3", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C4", Type.GetType("System.Double"))
        dt.Columns.Add(dc)
        dc = New DataColumn("C5", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        DSFilter.Tables.Add(dt)

        'Tabla 3
        dt = New DataTable()
        dt.TableName = "7x7"

        'Crear 7 columnas
        dc = New DataColumn("C1", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C2", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C3", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C4", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C5", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C6", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C7", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        DSFilter.Tables.Add(dt)

        'Tabla 4
        dt = New DataTable()
        dt.TableName = "9x9"

        'Crear 9 columnas
        dc = New DataColumn("C1", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C2", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C3", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C4", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C5", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C6", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C7", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        dc = New DataColumn("C8", Type.GetType("System.Double"))
        dt.Columns.Add(dc)
        dc = New DataColumn("C9", Type.GetType("System.Double"))
        dt.Columns.Add(dc)

        DSFilter.Tables.Add(dt)

        'Seleccionar filtro por defecto
        SelectFilter()

    End Sub

    ''' <summary>
    ''' Stops the grid cursor from moving past the last kernel row. With MatrixSize 5, a move to row
    ''' 5 is pulled back to row 4 and the grid is redrawn with no preview; any row from 0 to 4
    ''' triggers a preview using the edited values.
    ''' </summary>
    Private Sub grdConvolution_CurrentCellChanged(sender As Object, e As EventArgs) Handles grdConvolution.CurrentCellChanged
        If grdConvolution.CurrentRowIndex >= MatrixSize Then
            grdConvolution.CurrentRowIndex = MatrixSize - 1
            grdConvolution.Refresh()
        Else
            Preview()
        End If

    End Sub

    ''' <summary>
    ''' The bStart guard matters because InitConvolutionFilter sets opt3x3.Checked before DSFilter
    ''' exists, and running SelectFilter or Preview then would act on data that is not built yet.
    ''' After load, each size option sets MatrixSize, selects the kernel for that size and previews
    ''' it.
    ''' </summary>
    Private Sub opt3x3_CheckedChanged(sender As Object, e As EventArgs) Handles opt3x3.CheckedChanged
        If bStart Then Return
        MatrixSize = 3
        SelectFilter()
        Preview()
    End Sub

    Private Sub opt5x5_CheckedChanged(sender As Object, e As EventArgs) Handles opt5x5.CheckedChanged
        If bStart Then Return
        MatrixSize = 5
        SelectFilter()
        Preview()
    End Sub

    Private Sub opt7x7_CheckedChanged(sender As Object, e As EventArgs) Handles opt7x7.CheckedChanged
        If bStart Then Return
        MatrixSize = 7
        SelectFilter()
        Preview()
    End Sub
    Private Sub opt9x9_CheckedChanged(sender As Object, e As EventArgs) Handles opt9x9.CheckedChanged
        If bStart Then Return
        MatrixSize = 9
        SelectFilter()
        Preview()
    End Sub

    ''' <summary>
    ''' Creates one DataGrid table style per kernel table; because MappingName matches the table
    ''' name, the grid uses the right style for whichever table it is bound to. The loops add
    ''' columns cumulatively: the 7x7 style gets 1-3, then 4-5, then 6-7, seven in total, and only
    ''' the 9x9 style reaches C9.
    ''' </summary>
    Private Sub FormatColumns()
        Dim Style1 As DataGridTableStyle
        Dim Style2 As DataGridTableStyle
        Dim Style3 As DataGridTableStyle
        Dim Style4 As DataGridTableStyle
        Dim Idx As Integer

        'Preparar columnas para la tabla 1
        Style1 = New DataGridTableStyle
        Style1.MappingName = "3x3"

        Style2 = New DataGridTableStyle
        Style2.MappingName = "5x5"

        Style3 = New DataGridTableStyle
        Style3.MappingName = "7x7"

        Style4 = New DataGridTableStyle
        Style4.MappingName = "9x9"

        'Estilos 1 a 3
        For Idx = 1 To 3
            Style1.GridColumnStyles.Add(NewKernelColumn(Idx))
            Style2.GridColumnStyles.Add(NewKernelColumn(Idx))
            Style3.GridColumnStyles.Add(NewKernelColumn(Idx))
            Style4.GridColumnStyles.Add(NewKernelColumn(Idx))
        Next

        'Estilos 4 y 5
        For Idx = 4 To 5
            Style2.GridColumnStyles.Add(NewKernelColumn(Idx))
            Style3.GridColumnStyles.Add(NewKernelColumn(Idx))
            Style4.GridColumnStyles.Add(NewKernelColumn(Idx))
        Next

        'Estilos 6 y 7
        For Idx = 6 To 7
            Style3.GridColumnStyles.Add(NewKernelColumn(Idx))
            Style4.GridColumnStyles.Add(NewKernelColumn(Idx))
        Next

        'Estilos 8 y 9
        For Idx = 8 To 9
            Style4.GridColumnStyles.Add(NewKernelColumn(Idx))
        Next

        grdConvolution.TableStyles.Clear()
        grdConvolution.TableStyles.Add(Style1)
        grdConvolution.TableStyles.Add(Style2)
        grdConvolution.TableStyles.Add(Style3)
        grdConvolution.TableStyles.Add(Style4)
        ' The grid is made read-only, with navigation to related tables turned off.
        grdConvolution.AllowNavigation = False
        grdConvolution.AllowSorting = True
        grdConvolution.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Builds a 40-pixel text column bound by name to field "C" followed by Idx; for example, Idx 4
    ''' gives C4.
    ''' </summary>
    Private Function NewKernelColumn(Idx As Integer) As DataGridTextBoxColumn
        Dim col As New DataGridTextBoxColumn
        col.MappingName = "C" & Idx.ToString
        col.Width = 40
        Return col
    End Function

    ''' <summary>
    ''' Returns True and replaces Kernel with a new MatrixSize x MatrixSize Single array when the
    ''' selected table has exactly that many rows and columns. Otherwise it returns False and leaves
    ''' Kernel unchanged. Only sizes 3, 5, 7 and 9 pick a table.
    ''' </summary>
    Private Function CalcKernel() As Boolean
        Dim Matrix As System.Data.DataTable
        Dim row As Integer
        Dim col As Integer

        Cursor = Cursors.WaitCursor
        'Seleccionar la matrix adecuada
        Select Case MatrixSize
            Case 3
                Matrix = DSFilter.Tables("3x3")
            Case 5
                Matrix = DSFilter.Tables("5x5")
            Case 7
                Matrix = DSFilter.Tables("7x7")
            Case 9
                Matrix = DSFilter.Tables("9x9")
        End Select

        ' The column count always matches by how InitConvolutionFilter builds the tables, so in
        ' practice this test depends on the row count that SelectFilter leaves in the table.
        If Matrix.Rows.Count = MatrixSize And Matrix.Columns.Count = MatrixSize Then
            Kernel = Nothing
            ' The old array is dropped and a new one allocated, so a filter that already holds the
            ' previous Kernel keeps that array and does not see the new values.
            Kernel = Array.CreateInstance(GetType(Single), {MatrixSize, MatrixSize})
            'Copiar los valores de la matriz al kernel
            For row = 0 To MatrixSize - 1
                For col = 0 To MatrixSize - 1
                    Kernel(row, col) = Matrix.Rows(row).Item(col)
                Next
            Next
            ' The wait cursor is restored on both return paths.
            Cursor = Cursors.Default
            Return True
        Else
            Cursor = Cursors.Default
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sets the state flags first, because InitConvolutionFilter and the control changes below can
    ''' raise handlers that test bStart. bStart is cleared only at the end, after the first Preview,
    ''' so size-option handlers stay inactive during the whole setup.
    ''' </summary>
    Private Sub Filtros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bClosing = False
        lScrolling = False
        bStart = True

        InitConvolutionFilter()
        IdFilters = New SortedList()
        Filter = New FiltersSequence()

        ' Each case adds the filters and their IdFilters positions, then selects the tab. Preview
        ' branches on that tab's name and looks filters up with these same keys, so a new filter
        ' type needs a matching case in both methods. NoFilter has no case, so it leaves the
        ' sequence empty.
        Select Case m_Filter
            Case FilterType.Clean
                IdFilters.Add("Clean", 0)
                Filter.Add(New NetImgLib.Filters.Clean)
                TabFilters.SelectedTab = tabClean

            Case FilterType.UnSharp
                IdFilters.Add("Unsharp", 0)
                Filter.Add(New NetImgLib.Filters.UnsharpMask)
                TabFilters.SelectedTab = tabUnsharp

            Case FilterType.Blur
                IdFilters.Add("Blur", 0)
                Filter.Add(New NetImgLib.Filters.GaussianBlur)
                TabFilters.SelectedTab = tabBlur

            Case FilterType.Vigneting
                IdFilters.Add("Vigneting", 0)
                Filter.Add(New NetImgLib.Filters.Vigneting)
                TabFilters.SelectedTab = tabVigneting

            ' Three filters run in this order: brightness at position 0, contrast at 1, saturation
            ' at 2; the positions are the values stored in IdFilters.
            Case FilterType.BrightnessContrast
                IdFilters.Add("Brightness", 0)
                IdFilters.Add("Contrast", 1)
                IdFilters.Add("Saturation", 2)
                Filter.Add(New BrightnessCorrection)
                Filter.Add(New ContrastCorrection)
                Filter.Add(New SaturationCorrection)
                TabFilters.SelectedTab = tabBrightness

            Case FilterType.Gamma
                IdFilters.Add("Gamma", 0)
                Filter.Add(New GammaCorrection)
                TabFilters.SelectedTab = tabGamma

            Case FilterType.Convolution
                IdFilters.Add("Convolution", 0)
                Filter.Add(New NetImgLib.Filters.Convolution)
                TabFilters.SelectedTab = tabConvolution

            Case FilterType.SigmaClipping
                IdFilters.Add("SigmaReject", 0)
                Filter.Add(New NetImgLib.Filters.SigmaReject)
                TabFilters.SelectedTab = tabSigma

            Case FilterType.MinMax
                IdFilters.Add("MinMax", 0)
                Filter.Add(New NetImgLib.Filters.MinMax)
                TabFilters.SelectedTab = tabMinMax

            Case FilterType.Median
                IdFilters.Add("Median", 0)
                Filter.Add(New AForge.Imaging.Filters.Median)
                TabFilters.SelectedTab = tabMedian

            Case FilterType.SelectiveUnsharpMask
                IdFilters.Add("SelectiveUnsharpMask", 0)
                Filter.Add(New NetImgLib.Filters.SelectiveUnsharpMask)
                TabFilters.SelectedTab = tabSelectiveUnsharpMask
        End Select

        ' Preview1 gets a clone, so refreshing the preview never changes the container's bitmap;
        ' cmdApply_Click later filters the container's own image.
        Preview1.Image = CType(m_ImageFrm.Image.Clone, Bitmap)
        Preview1.BitmapRGBFilter = Filter
        Preview()

        bStart = False
    End Sub

    ''' <summary>
    ''' Copies the current tab's controls into its filter and redraws the preview. It does nothing
    ''' when there is no container, when bClosing is set, or when the container has no image. Slider
    ''' integers are scaled with VB's floating-point "/", so BarClGauss = 15 gives a radius of 1.5,
    ''' not 1.
    ''' </summary>
    Private Sub Preview()
        Dim minMaxType As NetImgLib.Filters.Median.type
        Dim OperationType As NetImgLib.Filters.ImgMathOp

        If m_ImageFrm Is Nothing Then Return
        ' Or does not short-circuit, so both parts are evaluated; the Nothing check on m_ImageFrm
        ' is on the previous line for that reason.
        If bClosing = True Or m_ImageFrm.img.Image Is Nothing Then Return

        'Aplicar filtro...
        Select Case TabFilters.SelectedTab.Name
            Case "tabClean"
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).Channel = NetImgLib.Filters.ChannelFlag.RGB           'Canal
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).Radious = BarClGauss.Value / 10                      'Radio
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).PorcentClean = BarClClean.Value                      'Limpiar
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).PorcentRestore = BarClSharpen.Value                  'Restaurar
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).Inv = chkInv.Checked                                 'Inversa
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).ApplyMinimum = chkClnApplyMinimum.Checked            '¿Suavizar bordes?
                CType(Filter.Item(IdFilters("Clean")), NetImgLib.Filters.Clean).MinimumSize = BarClnMinimum.Value                    'Suavizado de bordes
            Case "tabBlur"
                CType(Filter.Item(IdFilters("Blur")), NetImgLib.Filters.GaussianBlur).Channel = NetImgLib.Filters.ChannelFlag.RGB    'Canal
                CType(Filter.Item(IdFilters("Blur")), NetImgLib.Filters.GaussianBlur).Radious = BarBlurGauss.Value / 10              'Radio
            Case "tabUnsharp"
                CType(Filter.Item(IdFilters("Unsharp")), NetImgLib.Filters.UnsharpMask).Channel = NetImgLib.Filters.ChannelFlag.RGB            'Canal
                CType(Filter.Item(IdFilters("Unsharp")), NetImgLib.Filters.UnsharpMask).Radious = BarUnshGauss.Value / 10                      'Radio
                CType(Filter.Item(IdFilters("Unsharp")), NetImgLib.Filters.UnsharpMask).Depth = BarUnshSharpen.Value / 10                      'Profundidad
            Case "tabVigneting"

                ' Option mapping: optDiferencia selects Difference, optAbsDif selects AbsDifference,
                ' optDivision selects Divide. If none is checked, OperationType keeps its default
                ' enum value.
                If optDiferencia.Checked Then
                    OperationType = NetImgLib.Filters.ImgMathOp.Difference
                Else
                    If optAbsDif.Checked Then
                        OperationType = NetImgLib.Filters.ImgMathOp.AbsDifference
                    Else
                        If optDivision.Checked Then
                            OperationType = NetImgLib.Filters.ImgMathOp.Divide
                        End If
                    End If
                End If

                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).Channel = NetImgLib.Filters.ChannelFlag.RGB        'Canal
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).Radious = BarVigGauss.Value / 10                  'Radio Gaussiano
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).Porcent = BarVigPercent.Value                     '% de suavizado
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).ApplyMinimum = chkApplyMinimum.Checked             '¿Permitir suavizar borde?
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).MinimumCircular = chkVigCircularKernel.Checked    'Relleno circular del minimo
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).MinimumSize = BarVigSize.Value                    'Tamaño ventana
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).ApplyGamma = chkApplyGamma.Checked               '¿Aplicar gamma?
                ' Gamma factor in hundredths: a slider value of 120 gives 1.2.
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).GammaFactor = BarVigGamma.Value / 100            'Factor gamma
                CType(Filter.Item(IdFilters("Vigneting")), NetImgLib.Filters.Vigneting).Operation = OperationType

            Case "tabBrightness"
                ' Brightness and saturation use thousandths (250 gives 0.25), while contrast uses
                ' hundredths (150 gives 1.5).
                CType(Filter.Item(IdFilters("Brightness")), BrightnessCorrection).AdjustValue = BarBrightness.Value / 1000
                CType(Filter.Item(IdFilters("Contrast")), ContrastCorrection).Factor = BarContrast.Value / 100
                CType(Filter.Item(IdFilters("Saturation")), SaturationCorrection).AdjustValue = BarSaturation.Value / 1000
            Case "tabGamma"
                ' A slider value of 100 gives gamma 1.0.
                CType(Filter.Item(IdFilters("Gamma")), GammaCorrection).Gamma = BarGamma.Value / 100
            Case "tabConvolution"
                ' The Boolean result is ignored: when the table does not match MatrixSize, the
                ' filter receives whatever Kernel already held.
                CalcKernel()
                CType(Filter.Item(IdFilters("Convolution")), NetImgLib.Filters.Convolution).Kernel = Kernel
            Case "tabSigma"
                ' SigmaFactor and Amount are both in hundredths (250 gives 2.5); KernelSize is
                ' passed unscaled.
                CType(Filter.Item(IdFilters("SigmaReject")), NetImgLib.Filters.SigmaReject).SigmaFactor = BarStDev.Value / 100           'Factor Phi (StdDev)
                CType(Filter.Item(IdFilters("SigmaReject")), NetImgLib.Filters.SigmaReject).KernelSize = BarKernel.Value                 'Tamaño de ventana
                CType(Filter.Item(IdFilters("SigmaReject")), NetImgLib.Filters.SigmaReject).SigmaHi = chkSigmaHi.Checked                 'Rechazar luz
                CType(Filter.Item(IdFilters("SigmaReject")), NetImgLib.Filters.SigmaReject).SigmaLow = chkSigmaLow.Checked               'Rechazar Sombras
                CType(Filter.Item(IdFilters("SigmaReject")), NetImgLib.Filters.SigmaReject).CircularWindow = chkSgmCircular.Checked     'Ventana circular
                CType(Filter.Item(IdFilters("SigmaReject")), NetImgLib.Filters.SigmaReject).Amount = BarStDevAmount.Value / 100         'Cantidad de sigma

            Case "tabMinMax"
                CType(Filter.Item(IdFilters("MinMax")), NetImgLib.Filters.MinMax).KernelSize = BarMinMaxSize.Value
                CType(Filter.Item(IdFilters("MinMax")), NetImgLib.Filters.MinMax).Factor = BarMinMaxPorcent.Value / 100
                CType(Filter.Item(IdFilters("MinMax")), NetImgLib.Filters.MinMax).CircularWindow = chkMinMaxCircularKernel.Checked
                ' Minimum is chosen only when optMinimum is checked; any other state gives
                ' Maximun.
                If optMinimum.Checked Then
                    minMaxType = NetImgLib.Filters.Median.type.Minium
                Else
                    minMaxType = NetImgLib.Filters.Median.type.Maximun
                End If
                CType(Filter.Item(IdFilters("MinMax")), NetImgLib.Filters.MinMax).FilterType = minMaxType
            Case "tabMedian"
                CType(Filter.Item(IdFilters("Median")), AForge.Imaging.Filters.Median).Size = BarMedianSize.Value
                CType(Filter.Item(IdFilters("Median")), AForge.Imaging.Filters.Median).Factor = BarMEdianPorcent.Value / 100
            Case "tabSelectiveUnsharpMask"
                CType(Filter.Item(IdFilters("SelectiveUnsharpMask")), NetImgLib.Filters.SelectiveUnsharpMask).KernelSize = BarSelectiveUnsharpSize.Value
                CType(Filter.Item(IdFilters("SelectiveUnsharpMask")), NetImgLib.Filters.SelectiveUnsharpMask).SigmaFactor = BarSelectiveUnsharpFactor.Value / 100
                ' The circular window is always used here; no control on this tab changes it.
                CType(Filter.Item(IdFilters("SelectiveUnsharpMask")), NetImgLib.Filters.SelectiveUnsharpMask).CircularWindow = True
                CType(Filter.Item(IdFilters("SelectiveUnsharpMask")), NetImgLib.Filters.SelectiveUnsharpMask).SigmaHi = chkUnshSigmaHi.Checked
                CType(Filter.Item(IdFilters("SelectiveUnsharpMask")), NetImgLib.Filters.SelectiveUnsharpMask).SigmaLow = chkUnshSigmaLow.Checked
                ' Amount uses tenths here (15 gives 1.5), unlike the hundredths used for
                ' SigmaFactor on the line above and for Amount on the sigma tab.
                CType(Filter.Item(IdFilters("SelectiveUnsharpMask")), NetImgLib.Filters.SelectiveUnsharpMask).Amount = BarSelectiveUnsharpAmount.Value / 10
        End Select

        Cursor = Cursors.WaitCursor
        ' The wait cursor covers only the preview refresh, which is where the filtering work
        ' happens.
        Preview1.RefreshFilter()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs the whole sequence on the container's full image. When chkNewImage is checked, the
    ''' result goes to NewImage listeners and frm is whatever they return through the ByRef
    ''' argument. Otherwise the same container receives the result in place. The dialog then closes
    ''' and focus moves to frm.
    ''' </summary>
    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        Dim frm As ImgContainer
        Dim img As Bitmap

        Cursor = Cursors.WaitCursor
        ' This is the container's own bitmap, not Preview1's clone, so the applied result does not
        ' depend on the preview's state.
        img = m_ImageFrm.Image

        If chkNewImage.Checked Then
            Dim NewImg As Bitmap = Filter.Apply(img)
            RaiseEvent NewImage(NewImg, "Nueva Imagen", frm)
        Else
            frm = m_ImageFrm
            frm.Image = Filter.Apply(img)
        End If
        Cursor = Cursors.Default

        ' Close comes before Focus so focus ends on the target window after the dialog is gone.
        Close()
        frm.Focus()
    End Sub

    ''' <summary>
    ''' m_Filter holds one of these values and decides which filters and tab Filtros_Load sets up;
    ''' BrightnessContrast loads three filters, and NoFilter matches no case in Filtros_Load.
    ''' </summary>
    Public Enum FilterType
        NoFilter = 0
        Clean = 1
        UnSharp = 2
        Blur = 3
        Vigneting = 4
        BrightnessContrast = 5
        Gamma = 6
        Convolution = 7
        SigmaClipping = 8
        MinMax = 9
        Median = 10
        SelectiveUnsharpMask = 11
    End Enum

End Class
