''' <summary>
''' Lets the user pick an image filter from a tree, tune it with a matching settings control, watch
''' the result on a small preview, then apply it to the image of the ImgContainer it was given.
''' Selecting a tree node runs BuildFilters, which adds the filter object to a FiltersSequence,
''' records its position in IdFilters under the node's text, and swaps in the settings control. Both
''' that build and the control's Apply event call Preview, which copies the control's values into
''' the filter at that position and refreshes the preview. ImageFrm and DoFilter must be set before
''' the form loads, because Load clones the image and uses DoFilter to preselect a filter. With the
''' hold box checked the sequence keeps earlier filters, so the apply button runs all of them in
''' order on the full image.
''' </summary>
Public Class Filtros
    ''' <summary>
    ''' Load maps each value to a tree node text. NoFilter, SelectiveUnsharpMask and MultipleUnsharp
    ''' have no mapping, so they reach its Case Else and start with a DummyFilter and no selected
    ''' node.
    ''' </summary>
    Public Enum FilterType
        NoFilter
        Clean
        UnSharp
        Blur
        Vigneting
        BrightnessContrast
        Gamma
        Convolution
        SigmaClipping
        MinMax
        Median
        SelectiveUnsharpMask
        MultipleUnsharp
        Shift
        ColorBalance
        Enhance
        DDP
        Curves
        Histogram
    End Enum

    ''' <summary>
    ''' Raised by the apply button only when the new-image box is checked. It hands over the
    ''' filtered image, a fixed title and a container reference that starts as Nothing and that a
    ''' handler may fill.
    ''' </summary>
    Public Event NewImage(ByRef NewImg As CCDCatImgLib.RGBImage, ByVal title As String, ByRef frm As ImgContainer)

    ''' <summary>
    ''' The designer builds the controls here. The preview control, tree contents and filter
    ''' sequence are all created later, in Load.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region " Variables "
    ''' <summary>
    ''' Load reads this image, and Preview reads it again on every refresh. It must therefore be
    ''' assigned through ImageFrm before the form is shown, or Load fails on Nothing.
    ''' </summary>
    Private WithEvents m_ImageFrm As ImgContainer
    Public WriteOnly Property ImageFrm() As ImgContainer
        Set(ByVal Value As ImgContainer)
            m_ImageFrm = Value
        End Set
    End Property
    ''' <summary>
    ''' Read only once, in Load, to choose which filter and tree node start selected. Changing it
    ''' after the form has loaded has no effect.
    ''' </summary>
    Private m_Filter As FilterType = FilterType.NoFilter
    Public WriteOnly Property DoFilter() As FilterType
        Set(ByVal Value As FilterType)
            m_Filter = Value
        End Set
    End Property
    ''' <summary>
    ''' Ordered chain of filter objects that the preview shows and the apply button runs. Positions
    ''' in it are the integers stored in IdFilters.
    ''' </summary>
    Private Filter As CCDCatImgLib.Filters.FiltersSequence
    ''' <summary>
    ''' Maps a filter key, mostly the node text, to that filter's index in Filter. The mapping holds
    ''' because entries are only added next to a Filter.Add, using the current Count as the index,
    ''' and both lists are cleared together. SortedList returns Nothing for a missing key, which is
    ''' what the "Is Nothing" checks in BuildFilters rely on.
    ''' </summary>
    Private IdFilters As Collections.SortedList
    Private bClosing As Boolean
    ''' <summary>
    ''' True only while Load runs, so that setting SelectedNode there does not also trigger
    ''' BuildFilters through AfterSelect. Load calls it once itself.
    ''' </summary>
    Private bLoaded As Boolean
#End Region

    Private Sub chkHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHold.CheckedChanged

    End Sub
    Private Sub treeFilter_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeFilter.AfterSelect
        ' Only the clicked node's text drives the build. Category nodes build too, and most of
        ' them fall to BuildFilters' Case Else.
        If (bLoaded = False) Then Call BuildFilters(e.Node.Text)
    End Sub
    ''' <summary>
    ''' Adds the named filter to the sequence if it is missing, shows its settings control, then
    ''' previews. Worked example with hold on: choose Gamma, then Mediana, and IdFilters becomes
    ''' {Gamma:0, Mediana:1} over [GammaCorrection, Median]. Choosing Gamma again adds nothing and
    ''' reuses slot 0, but the fresh Gamma control's values overwrite the old settings once Preview
    ''' runs.
    ''' </summary>
    Private Sub BuildFilters(ByVal FilterName As [String])

        ' Without hold, each selection starts a one-filter chain. Clearing both lists together
        ' keeps the stored indices valid.
        If chkHold.Checked = False Then
            Filter.Clear()
            IdFilters.Clear()
        End If

        Select Case FilterName
            Case "Clean"
                ' Clean is keyed by the literal "Clean". It has no tree node, so only Load reaches
                ' this case, with FilterType.Clean.
                If IdFilters("Clean") Is Nothing = True Then
                    IdFilters.Add("Clean", IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Clean())
                End If
                Dim ctrl As New CCDCat.Filters.Clean
                LoadControl(ctrl)
            Case "Unsharp mask"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.UnsharpMask())
                End If
                Dim ctrl As New CCDCat.Filters.UnsharpMask
                LoadControl(ctrl)
            Case "Desenfoque gaussiano"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.GaussianBlur())
                End If
                Dim ctrl As New CCDCat.Filters.GaussianBlur
                LoadControl(ctrl)
            Case "Viñeteo"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Vigneting())
                End If
                Dim ctrl As New CCDCat.Filters.Vigneting
                LoadControl(ctrl)
            Case "Brillo/Contraste"
                ' Two library filters back one control, under their own keys at consecutive slots.
                ' For example, with one filter already held, Brightness goes to slot 1 and
                ' Contrast to slot 2. Only the Brightness key is checked, because both keys are
                ' always added together.
                If IdFilters("Brightness") Is Nothing = True Then
                    Dim idx As Integer = IdFilters.Count
                    IdFilters.Add("Brightness", idx)
                    IdFilters.Add("Contrast", idx + 1)
                    Filter.Add(New CCDCatImgLib.Filters.BrightnessCorrection)
                    Filter.Add(New CCDCatImgLib.Filters.ContrastCorrection)
                End If
                ' Preview treats the panel's only control as HSLFiltering for this node text. The
                ' control type here must match the cast there.
                Dim ctrl As New CCDCat.Filters.HSLFiltering
                LoadControl(ctrl)
            Case "Histograma"
                ' Uses the same Curve class as "Curva tonal" but under its own key, so with hold
                ' on both curves can sit in the chain at different slots.
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add("Histograma", IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Curve)
                End If
                Dim ctrl As New CCDCat.Filters.Histogram
                ' The histogram control gets the container's full image, not the preview's clone.
                ctrl.RGBImage = m_ImageFrm.RGBImage
                LoadControl(ctrl)
            Case "Curva tonal"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Curve)
                End If
                Dim ctrl As New CCDCat.Filters.Curves
                LoadControl(ctrl)
            Case "Convolución"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add("Convolución", IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Convolution)
                End If
                Dim ctrl As New CCDCat.Filters.Convolute
                LoadControl(ctrl)
            Case "Desenfoque selectivo"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.SelectiveGaussianBlur())
                End If
                Dim ctrl As New CCDCat.Filters.SGB
                LoadControl(ctrl)
            Case "Gamma"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.GammaCorrection())
                End If
                Dim ctrl As New CCDCat.Filters.Gamma
                LoadControl(ctrl)
            Case "Mínimo/Maximo"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.MinMax())
                End If
                Dim ctrl As New CCDCat.Filters.MinMax()
                LoadControl(ctrl)
            Case "Mediana"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Median())
                End If
                Dim ctrl As New CCDCat.Filters.Median()
                LoadControl(ctrl)
            Case "Shift"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Shift())
                End If
                Dim ctrl As New CCDCat.Filters.Shift
                LoadControl(ctrl)
            Case "Niveles RGB"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.ColorBalance())
                End If
                Dim ctrl As New CCDCat.Filters.ColorBalance
                LoadControl(ctrl)
            Case "Realzar"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.Enhance())
                End If
                Dim ctrl As New CCDCat.Filters.Enhance
                LoadControl(ctrl)
            Case "DDP"
                If IdFilters(FilterName) Is Nothing = True Then
                    IdFilters.Add(FilterName, IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.DDP())
                End If
                Dim ctrl As New CCDCat.Filters.DDP
                LoadControl(ctrl)
            ' Category nodes and the empty name from Load land here. A DummyFilter is kept once,
            ' no settings control is loaded, and the panel keeps whatever control it already
            ' shows.
            Case Else
                If IdFilters("Dummy") Is Nothing = True Then
                    IdFilters.Add("Dummy", IdFilters.Count)
                    Filter.Add(New CCDCatImgLib.Filters.DummyFilter())
                End If
        End Select

        ' The preview must point at the current sequence before Preview refreshes it, because the
        ' sequence may have just gained a filter.
        fltPreview.RGBFilter = Filter
        Preview()

    End Sub
    ''' <summary>
    ''' Keeps at most one control in the panel, which Preview depends on by always reading item 0.
    ''' </summary>
    Private Sub LoadControl(ByVal ctrl As CCDCat.FilterControl.IFilterControl)
        ' Disposing a WinForms control removes it from its parent's collection, which is what
        ' shrinks Count and ends this loop.
        Do While pnContainer.Controls.Count > 0
            pnContainer.Controls.Item(0).Dispose()
        Loop
        pnContainer.Controls.Add(ctrl)
        ' Every change the user applies in the control re-runs Preview with no arguments, through
        ' VB's relaxed delegate conversion.
        AddHandler ctrl.Apply, AddressOf Preview
    End Sub
    ''' <summary>
    ''' Pushes the shown control's values into the filter slot named by the selected node, then
    ''' re-renders the preview. It exits early when there is no image, no matching selection, or the
    ''' node is a category.
    ''' </summary>
    Private Sub Preview()
        If m_ImageFrm Is Nothing Or bClosing = True Then Exit Sub
        ' With no picture loaded in the container there is nothing to render.
        If m_ImageFrm.img.Image Is Nothing = True Then Exit Sub
        ' The node text picks both the control type cast below and the IdFilters key.
        ' BuildFilters loads the control matching this same text, so the casts line up.
        ' Clean has no node, so its shown control picks it instead.
        Dim sFilter As String
        If pnContainer.Controls.Count > 0 AndAlso TypeOf pnContainer.Controls.Item(0) Is CCDCat.Filters.Clean AndAlso IdFilters.ContainsKey("Clean") Then
            sFilter = "Clean"
        Else
            If treeFilter.SelectedNode Is Nothing Then Exit Sub
            sFilter = treeFilter.SelectedNode.Text
        End If
        ' Each case casts the panel control and the sequence entry to the types BuildFilters
        ' created for the same text. If the two ever disagree, the CType throws
        ' InvalidCastException.
        Select Case sFilter
            Case "Clean"
                Dim clsClean As CCDCat.Filters.Clean = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Clean)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Clean).Radious = CSng(clsClean.Radious)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Clean).PorcentClean = CSng(clsClean.PorcentClean)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Clean).PorcentRestore = CSng(clsClean.PorcentRestore)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Clean).Inv = clsClean.Inverse
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Clean).ApplyMinimum = clsClean.ApplyMinimum
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Clean).MinimumSize() = clsClean.MinimumSize
            Case "Desenfoque gaussiano"
                Dim clsGaussian As CCDCat.Filters.GaussianBlur = CType(pnContainer.Controls.Item(0), CCDCat.Filters.GaussianBlur)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.GaussianBlur).Radious = CSng(clsGaussian.Radious)
            Case "Unsharp mask"
                Dim clsUnsharpMask As CCDCat.Filters.UnsharpMask = CType(pnContainer.Controls.Item(0), CCDCat.Filters.UnsharpMask)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.UnsharpMask).Radious = CSng(clsUnsharpMask.Radious)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.UnsharpMask).Depth = CSng(clsUnsharpMask.Sharpen)
                ' The channel is forced to all channels, whatever the control shows.
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.UnsharpMask).Channel = CCDCatImgLib.Filters.ChannelFlag.All

            Case "Viñeteo"
                Dim clsVigneting As CCDCat.Filters.Vigneting = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Vigneting)
                ' As with unsharp mask, vignetting always works on all channels. The remaining
                ' fields are copied one by one from the control.
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).Channel = CCDCatImgLib.Filters.ChannelFlag.All
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).ApplyGamma = clsVigneting.ApplyGamma
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).ApplyMinimum = clsVigneting.ApplyMinimum
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).GammaFactor = CSng(clsVigneting.GammaFactor)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).MinimumCircular = clsVigneting.MinimumCircular
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).MinimumSize = clsVigneting.MinimumSize
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).Operation = clsVigneting.Operation
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).Porcent = CSng(clsVigneting.Porcent)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.Vigneting).Radious = CSng(clsVigneting.Radious)
            Case "Brillo/Contraste"
                Dim clsHSL As CCDCat.Filters.HSLFiltering = CType(pnContainer.Controls.Item(0), CCDCat.Filters.HSLFiltering)
                CType(Filter(IdFilters("Brightness")), CCDCatImgLib.Filters.BrightnessCorrection).AdjustValue = clsHSL.Brightness
                CType(Filter(IdFilters("Contrast")), CCDCatImgLib.Filters.ContrastCorrection).Factor = clsHSL.Contrast
            Case "Gamma"
                Dim clsGammaCorrection As CCDCat.Filters.Gamma = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Gamma)
                ' The control's Gamma supplies the gamma value.
                CType(Filter.Item(IdFilters("Gamma")), CCDCatImgLib.Filters.GammaCorrection).Gamma = clsGammaCorrection.Gamma
            Case "Convolución"
                Dim clsConvolute As CCDCat.Filters.Convolute = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Convolute)
                ' Until the control holds a kernel, the filter keeps whatever kernel it had, so
                ' the preview refreshes with the old or default one.
                If clsConvolute.Kernel Is Nothing = False Then
                    CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Convolution).SetKernel(clsConvolute.Kernel)
                    CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Convolution).CircularWindow = clsConvolute.CircularWindow
                End If
            Case "Desenfoque selectivo"
                Dim clsSelectiveGaussianBlur As CCDCat.Filters.SGB = CType(pnContainer.Controls.Item(0), CCDCat.Filters.SGB)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).SigmaFactor = CSng(clsSelectiveGaussianBlur.SigmaFactor)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).KernelSize = CInt(clsSelectiveGaussianBlur.KernelSize)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).SigmaHi = clsSelectiveGaussianBlur.SigmaHi
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).SigmaLow = clsSelectiveGaussianBlur.SigmaLow
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).CircularWindow = clsSelectiveGaussianBlur.CircularWindow
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).Amount = CSng(clsSelectiveGaussianBlur.Amount)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).BorderProtection = clsSelectiveGaussianBlur.BorderProtection
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).BorderThreeshold = CSng(clsSelectiveGaussianBlur.Threshold)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).BorderType = clsSelectiveGaussianBlur.DetectSize
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).BorderAmount = CSng(clsSelectiveGaussianBlur.BorderCutOff)
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).Lagrange = clsSelectiveGaussianBlur.Lagrange
                CType(Filter(IdFilters(sFilter)), CCDCatImgLib.Filters.SelectiveGaussianBlur).ShowModel = clsSelectiveGaussianBlur.ShowModel
            Case "Mínimo/Maximo"
                Dim clsMinMax As CCDCat.Filters.MinMax = CType(pnContainer.Controls.Item(0), CCDCat.Filters.MinMax)
                ' The control's Radious value goes straight in as KernelSize, with no doubling or
                ' adding one.
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.MinMax).KernelSize = CInt(clsMinMax.Radious)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.MinMax).Factor = CSng(clsMinMax.Amount)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.MinMax).CircularWindow = clsMinMax.CircularWindow
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.MinMax).FilterType = clsMinMax.FilterType
            Case "Mediana"
                Dim clsMedian As CCDCat.Filters.Median = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Median)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Median).KernelSize = CInt(clsMedian.Radious)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Median).Factor = CSng(clsMedian.Amount)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Median).CircularWindow = clsMedian.CircularWindow
            Case "Shift"
                Dim clsShift As CCDCat.Filters.Shift = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Shift)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Shift).ShiftUp = clsShift.ShiftUp
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Shift).ShiftDown = clsShift.ShiftDown
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Shift).ShiftLeft = clsShift.ShiftLeft
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Shift).ShiftRight = clsShift.ShiftRight
            Case "Niveles RGB"
                Dim clsColorBalance As CCDCat.Filters.ColorBalance = CType(pnContainer.Controls.Item(0), CCDCat.Filters.ColorBalance)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.ColorBalance).RedFactor = CSng(clsColorBalance.RedBalance)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.ColorBalance).GreenFactor = CSng(clsColorBalance.GreenBalance)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.ColorBalance).BlueFactor = CSng(clsColorBalance.BlueBalance)
            Case "Realzar"
                Dim clsEnhance As CCDCat.Filters.Enhance = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Enhance)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Enhance).SigmaFactor = CSng(clsEnhance.SigmaFactor)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Enhance).KernelSize = CInt(clsEnhance.KernelSize)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Enhance).Method = clsEnhance.Method
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Enhance).Amount = CSng(clsEnhance.Amount)
            Case "DDP"
                Dim clsDDP As CCDCat.Filters.DDP = CType(pnContainer.Controls.Item(0), CCDCat.Filters.DDP)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).Radious = CSng(clsDDP.Radious)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).K = CSng(clsDDP.K)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).A = CSng(clsDDP.A)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).B = CSng(clsDDP.B)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).ColorEnhance = clsDDP.ColorEnhance
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).ColorRMask = clsDDP.ColorRMask
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).ColorGMask = clsDDP.ColorGMask
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.DDP).ColorBMask = clsDDP.ColorBMask
            Case "Curva tonal"
                Dim clsCurves As CCDCat.Filters.Curves = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Curves)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Curve).Values = clsCurves.Values
            Case "Histograma"
                Dim clsHistogram As CCDCat.Filters.Histogram = CType(pnContainer.Controls.Item(0), CCDCat.Filters.Histogram)
                CType(Filter.Item(IdFilters(sFilter)), CCDCatImgLib.Filters.Curve).Values = clsHistogram.Values
            ' Category nodes have no settings to copy, so the refresh is skipped and the preview
            ' stays as it was.
            Case Else
                Exit Sub
        End Select

        Me.Cursor = Cursors.WaitCursor
        ' Runs the whole sequence, including any filters kept by hold, over the preview's cloned
        ' image.
        fltPreview.RefreshFilter()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Applies the full chain to the container's real image, not to the preview clone, then closes
    ''' the form.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Me.Cursor = Cursors.WaitCursor
        Dim frmNew As ImgContainer = Nothing
        ' The result is computed before the original might be disposed below, so the filters
        ' always read a live image.
        Dim clsTempResult As CCDCatImgLib.RGBImage = Filter.Apply(m_ImageFrm.RGBImage)
        If chkNewImage.Checked = True Then
            ' frmNew is passed as Nothing, and a handler may set it through the ByRef parameter.
            ' This form does not use it afterwards.
            RaiseEvent NewImage(clsTempResult, "Nueva Imagen", frmNew)
        Else
            ' In-place mode releases the old image before the container takes the filtered one.
            ' Nothing else here holds the old image afterwards.
            m_ImageFrm.RGBImage.Dispose()
            m_ImageFrm.RGBImage = clsTempResult
        End If
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub
    Private Sub Filtros_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The preview control is built here at 256 by 256 at the panel's corner, so it does not
        ' exist until Load runs.
        fltPreview = New Preview
        Panel2.Controls.Add(fltPreview)
        fltPreview.Image = Nothing
        fltPreview.Location = New System.Drawing.Point(0, 0)
        fltPreview.Name = "fltPreview"
        fltPreview.Size = New System.Drawing.Size(256, 256)
        fltPreview.TabIndex = 33

        ' bLoaded goes up before the tree is filled and a node is selected, so no AfterSelect
        ' build runs during setup.
        bClosing = False
        bLoaded = True

        FillFilterTree()


        ' The lists must exist before the Case Else below adds to them and before BuildFilters
        ' runs.
        IdFilters = New Collections.SortedList
        Filter = New CCDCatImgLib.Filters.FiltersSequence

        ' The preview filters its own clone, so refreshing never alters the container's image
        ' until the apply button is used.
        fltPreview.Image = CType(m_ImageFrm.RGBImage.Clone(), CCDCatImgLib.RGBImage)

        Dim sFName As String = ""
        Select Case m_Filter
            Case FilterType.Clean
                sFName = "Clean"
            Case FilterType.UnSharp
                sFName = "Unsharp mask"
            Case FilterType.Blur
                sFName = "Desenfoque gaussiano"
            Case FilterType.Vigneting
                sFName = "Viñeteo"
            Case FilterType.BrightnessContrast
                sFName = "Brillo/Contraste"
            Case FilterType.Gamma
                sFName = "Gamma"
            Case FilterType.Convolution
                sFName = "Convolución"
            Case FilterType.SigmaClipping
                sFName = "Desenfoque selectivo"
            Case FilterType.MinMax
                sFName = "Mínimo/Maximo"
            Case FilterType.Median
                sFName = "Mediana"
            Case FilterType.ColorBalance
                sFName = "Niveles RGB"
            Case FilterType.Histogram
                sFName = "Histograma"
            Case FilterType.Curves
                sFName = "Curva tonal"
            Case FilterType.Shift
                sFName = "Shift"
            Case FilterType.Enhance
                sFName = "Realzar"
            Case FilterType.DDP
                sFName = "DDP"
            Case Else
                ' Seeds slot 0 with a DummyFilter. BuildFilters("") then reaches its own Case
                ' Else, which adds a DummyFilter again if the lists were cleared.
                IdFilters.Add("Dummy", 0)
                Filter.Add(New CCDCatImgLib.Filters.DummyFilter)
                sFName = ""
        End Select

        If sFName <> "" Then
            ' FindNode returns Nothing for "Clean", so no node is selected for it. For "Realzar"
            ' it returns the top-level category, because each child's text is checked before
            ' descending, and that category carries the same text.
            Dim NewSel As TreeNode = FindNode(treeFilter, sFName)
            If NewSel IsNot Nothing Then treeFilter.SelectedNode = NewSel
        End If

        ' Runs even for an empty name, so the preview is always wired to the sequence once loading
        ' finishes.
        Call BuildFilters(sFName)

        ' From here on, user clicks in the tree rebuild the filters through AfterSelect.
        bLoaded = False

    End Sub
    ''' <summary>
    ''' Depth-first, pre-order search that returns the first node whose text matches, or Nothing.
    ''' Typing the parameter as Object lets the late-bound Nodes call accept both the TreeView and a
    ''' TreeNode.
    ''' </summary>
    Private Function FindNode(ByVal node As Object, ByVal title As String) As TreeNode
        If node.nodes.count > 0 Then
            For i As Integer = 0 To CInt(node.Nodes.count - 1)
                If node.Nodes.Item(i).Text = title Then
                    Return node.Nodes.Item(i)
                Else
                    If node.Nodes.Item(i).Nodes.Count > 0 Then
                        Dim NewNode As TreeNode = FindNode(node.Nodes.Item(i), title)
                        If NewNode IsNot Nothing Then
                            Return NewNode
                        End If
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Leaf texts must match exactly the strings in Load, BuildFilters and Preview. A renamed node
    ''' silently falls to Case Else and builds a DummyFilter.
    ''' </summary>
    Private Sub FillFilterTree()

        ' This category shares the text "Realzar" with its second child, so clicking either node
        ' adds and previews the Enhance filter.
        Dim NodeRealzar As New TreeNode
        NodeRealzar.Text = "Realzar"
        NodeRealzar.Nodes.Add("Unsharp mask")
        NodeRealzar.Nodes.Add("Realzar")
        treeFilter.Nodes.Add(NodeRealzar)

        Dim NodeBlur As New TreeNode
        NodeBlur.Text = "Desenfoque"
        NodeBlur.Nodes.Add("Desenfoque gaussiano")
        NodeBlur.Nodes.Add("Desenfoque selectivo")
        treeFilter.Nodes.Add(NodeBlur)

        Dim NodeColorSpc As New TreeNode
        NodeColorSpc.Text = "Espacio de Color"
        NodeColorSpc.Nodes.Add("Niveles RGB")
        NodeColorSpc.Nodes.Add("Gamma")
        NodeColorSpc.Nodes.Add("Brillo/Contraste")
        treeFilter.Nodes.Add(NodeColorSpc)

        Dim NodeCurve As New TreeNode
        NodeCurve.Text = "Curvas"
        NodeCurve.Nodes.Add("Histograma")
        NodeCurve.Nodes.Add("Curva tonal")
        NodeCurve.Nodes.Add("DDP")
        treeFilter.Nodes.Add(NodeCurve)

        Dim NodeGeneric As New TreeNode
        NodeGeneric.Text = "Genérico"
        NodeGeneric.Nodes.Add("Mínimo/Maximo")
        NodeGeneric.Nodes.Add("Mediana")
        NodeGeneric.Nodes.Add("Convolución")
        NodeGeneric.Nodes.Add("Shift")
        treeFilter.Nodes.Add(NodeGeneric)

        ' All categories are expanded, so every filter leaf is visible and clickable from the
        ' start.
        treeFilter.ExpandAll()

    End Sub
End Class
