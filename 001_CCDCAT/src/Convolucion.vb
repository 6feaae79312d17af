' Lets the user choose a convolution kernel and a size, shows the kernel in a grid, and applies it
' with the AForge Convolution filter to the bitmap of the ImgContainer passed in through ImageFrm.
' Choosing a size option or a kernel name runs SelectFilter, which empties all four DataTables in
' DSFilter, fills the one named for MatrixSize and binds the grid to it. Preview and Apply run
' DoConvolution, which turns that table into an Integer kernel and replaces the shown bitmap with
' a filtered copy. InitDataSet must run before the first SelectFilter, and ImageFrm must be set
' before any button is pressed.
Imports NetImgLib
Imports NetImgLib.LibUtils
Imports NetImgLib.Components
Imports NetImgLib.Components.ColorMgmt
Imports AForge.Imaging.Filters

Public Class Convolucion

#Region " Código generado por el Diseñador de Windows Forms "

  Public Sub New()
    MyBase.New()

    'El Diseñador de Windows Forms requiere esta llamada.
    InitializeComponent()

  End Sub

#End Region


#Region " Propiedades "

  ''' <summary>
  ''' Image window the dialog works on: DoConvolution replaces the bitmap in its img control, and
  ''' the buttons call Reset and SetImage on it. It is Nothing until the ImageFrm property is set.
  ''' </summary>
  Private WithEvents m_ImageFrm As ImgContainer

  ''' <summary>
  ''' Setter only: the caller hands the image window in, and the dialog offers no way to read it
  ''' back.
  ''' </summary>
  Public WriteOnly Property ImageFrm() As ImgContainer
    Set(ByVal Value As ImgContainer)
      m_ImageFrm = Value
    End Set
  End Property

#End Region


#Region " Variables Miembro "

  ''' <summary>
  ''' Holds four tables named 3x3, 5x5, 7x7 and 9x9, with one row per kernel row and one Double
  ''' column per kernel column. After SelectFilter runs, only the table matching MatrixSize holds
  ''' rows.
  ''' </summary>
  Private DSFilter As DataSet
  ''' <summary>
  ''' Kernel side length, set only by the size options to 3, 5, 7 or 9. It is 0 until one of them
  ''' raises CheckedChanged, and it picks both the table that is filled and the table that
  ''' DoConvolution reads.
  ''' </summary>
  Private MatrixSize As Integer

#End Region

#Region " Métodos Privados "

  ''' <summary>
  ''' Order matters here: the tables must exist before opt3x3.Checked can trigger SelectFilter, and
  ''' the names must be in the list before SelectedIndex = 0 triggers the first real fill.
  ''' </summary>
  Private Sub Convolucion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    InitDataSet()

    ' If this changes the check state, opt3x3_CheckedChanged sets MatrixSize to 3 and runs
    ' SelectFilter while cMatrix has no selection yet, so no kernel case matches and the 3x3 table
    ' is bound empty.
    opt3x3.Checked = True

    ' The position of each name is the index SelectFilter switches on, so inserting or reordering
    ' an entry here needs the same change in that Select Case.
    cMatrix.Items.Add("Media")
    cMatrix.Items.Add("Paso bajas")
    cMatrix.Items.Add("Paso najos suave")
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
    ' Raises SelectedIndexChanged, which fills the table for the current MatrixSize with the first
    ' kernel in the list.
    cMatrix.SelectedIndex = 0

  End Sub

  ''' <summary>
  ''' Fires both when the user picks a name and when Load sets SelectedIndex to 0.
  ''' </summary>
  Private Sub cMatrix_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMatrix.SelectedIndexChanged

    SelectFilter()

  End Sub

  ''' <summary>
  ''' Rebuilds the shown kernel from the selected name and MatrixSize. Rows.Add appends, so all
  ''' tables are emptied first; without that a second selection would leave 2 x n rows, and
  ''' DoConvolution's row-count check would then reject the kernel.
  ''' </summary>
  Private Sub SelectFilter()

    DSFilter.Tables("3x3").Rows.Clear()
    DSFilter.Tables("5x5").Rows.Clear()
    DSFilter.Tables("7x7").Rows.Clear()
    DSFilter.Tables("9x9").Rows.Clear()
    DSFilter.AcceptChanges()

    ' A SelectedIndex of -1 (nothing chosen) matches no case and leaves every table empty.
    Select Case cMatrix.SelectedIndex
      Case 0 '"Media"
        MeanFilter()
      Case 1 '"Paso bajas"
        LowPassFilter()
      Case 2 '"Paso najos suave"
        SmallLowPassFilter()
      Case 3 '"Paso altas"
        HightPassFilter()
      Case 4 '"Bordes E-O"
        EOBorderFilter()
      Case 5 '"Bordes N-S"
        NSBorderFilter()
      Case 6 '"Bordes NE-SO"
        NESOBorderFilter()
      Case 7 '"Bordes NO-SE"
        NOSEBorderFilter()
      Case 8 '"Laplaciano"
        LaplacianFilter()
      Case 9 '"Sharpen"
        SharpenFilter()
      Case 10 '"Sombra Oeste"
        OShadowFilter()
      Case 11 '"Sombra Norte"
        NShadowFilter()
      Case 12 '"Sombrero Mexicano"
        MexicanHatFilter()
    End Select

    ' Any other MatrixSize, such as the starting 0, leaves the grid on its previous binding.
    Select Case MatrixSize
      ' SetDataBinding points the grid at the named table, so it shows only the kernel that was
      ' just filled.
      Case 3 : grdConvolution.SetDataBinding(DSFilter, "3x3")
      Case 5 : grdConvolution.SetDataBinding(DSFilter, "5x5")
      Case 7 : grdConvolution.SetDataBinding(DSFilter, "7x7")
      Case 9 : grdConvolution.SetDataBinding(DSFilter, "9x9")
    End Select

  End Sub

  ''' <summary>
  ''' Box kernel: every weight is 1, so AForge divides by n x n. For 3x3, a neighbourhood holding 90
  ''' at the centre and 0 elsewhere gives 90 / 9 = 10.
  ''' </summary>
  Private Sub MeanFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})

      ' Divisor 25 here, 49 for 7x7 and 81 for 9x9, since AForge divides by the sum of the
      ' weights.
      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    ' Moves the newly added rows to the Unchanged state, so the table holds no pending edits.
    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' In the 3x3 case the weights sum to 28 with 20 at the centre, so a pixel keeps most of its own
  ''' value: a lone 140 among zeros becomes 140 x 20 / 28 = 100.
  ''' </summary>
  Private Sub LowPassFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 20, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 1, 1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' In the 3x3 case the centre counts four times as much as a corner and edge neighbours twice as
  ''' much, so a lone 160 among zeros becomes 160 x 4 / 16 = 40.
  ''' </summary>
  Private Sub SmallLowPassFilter()

    Select Case MatrixSize
      Case 3
        ' The weights add up to 16: 4 x 1 + 4 x 2 + 4 = 16, and AForge divides by that sum.
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 2, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {2, 4, 2})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 2, 1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' In the 3x3 case the weights sum to 1, so the divisor is 1 and flat areas pass unchanged (5 x
  ''' 100 - 4 x 100 = 100). A centre of 120 among 100s becomes 600 - 400 = 200, which widens the
  ''' difference.
  ''' </summary>
  Private Sub HightPassFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {0, -1, 0})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 5, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {0, -1, 0})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' The 3x3 weights make the right column positive and the left column negative and sum to 0, so
  ''' the divisor becomes 1 and flat areas give 0. A left column of 50 and a right column of 150
  ''' give -4 x 50 + 4 x 150 = 400, clamped to 255; the mirror case gives -400 and clamps to 0.
  ''' </summary>
  Private Sub EOBorderFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 0, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-2, 0, 2})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 0, 1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' Same scheme turned vertically: the bottom row is positive, the top row is negative and the sum
  ''' is 0. A bright band below a dark one gives a positive result, and the reverse clamps to 0.
  ''' </summary>
  Private Sub NSBorderFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -2, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {0, 0, 0})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 2, 1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' The 3x3 weights put 2 along the diagonal from top right to bottom left and -1 elsewhere,
  ''' summing to 0. A one-pixel line of 100 on that diagonal over a 0 background gives 3 x 2 x 100 =
  ''' 600 at its centre, clamped to 255.
  ''' </summary>
  Private Sub NESOBorderFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -1, 2})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 2, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {2, -1, -1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' Mirror of NESOBorderFilter: the 2s lie on the diagonal from top left to bottom right, so lines
  ''' running that way respond, and the sum is again 0.
  ''' </summary>
  Private Sub NOSEBorderFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {2, -1, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 2, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -1, 2})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' The 3x3 case is the four-neighbour Laplacian: its sum is 0 and its divisor is 1, so flat areas
  ''' give 0, and a centre of 110 among 100s gives 440 - 400 = 40.
  ''' </summary>
  Private Sub LaplacianFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {0, -1, 0})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 4, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {0, -1, 0})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' In the 3x3 case a centre of 110 among 100s gives 990 - 800 = 190, so its difference from the
  ''' surroundings grows from 10 to 90.
  ''' </summary>
  Private Sub SharpenFilter()

    Select Case MatrixSize
      Case 3
        ' The sum is 1 (9 - 8), so the divisor is 1.
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -1, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 9, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -1, -1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' The 3x3 weights sum to 1, so a flat area keeps its value: 100 + 200 + 100 + 100 - 100 - 200 -
  ''' 100 = 100. The left column adds and the right column subtracts, so a brighter left side
  ''' lightens the pixel and a brighter right side darkens it.
  ''' </summary>
  Private Sub OShadowFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 0, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {2, 1, -2})
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 0, -1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' Vertical counterpart of OShadowFilter: the top row adds, the bottom row subtracts and the
  ''' centre weight is 1, so the sum is 1 and flat areas keep their value.
  ''' </summary>
  Private Sub NShadowFilter()

    Select Case MatrixSize
      Case 3
        DSFilter.Tables("3x3").Rows.Add(New Object() {1, 2, 1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {0, 1, 0})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -2, -1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  Private Sub MexicanHatFilter()

    Select Case MatrixSize
      Case 3
        ' Positive centre and negative ring adding up to 0, as the 9x9 hat below.
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -1, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, 8, -1})
        DSFilter.Tables("3x3").Rows.Add(New Object() {-1, -1, -1})

      Case 5
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})
        DSFilter.Tables("5x5").Rows.Add(New Object() {1, 1, 1, 1, 1})

      Case 7
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
        DSFilter.Tables("7x7").Rows.Add(New Object() {1, 1, 1, 1, 1, 1, 1})
      Case 9
        ' The row sums are -3, -13, -15, 11, 40, 11, -15, -13 and -3, which total 0, so AForge
        ' uses divisor 1. Positive weights appear only in the central 3 x 3 block (24 at the
        ' middle), surrounded by weights of 0, -1 and -3.
        DSFilter.Tables("9x9").Rows.Add(New Object() {0, 0, 0, -1, -1, -1, 0, 0, 0})
        DSFilter.Tables("9x9").Rows.Add(New Object() {0, -1, -1, -3, -3, -3, -1, -1, 0})
        DSFilter.Tables("9x9").Rows.Add(New Object() {0, -1, -3, -3, -1, -3, -3, -1, 0})
        DSFilter.Tables("9x9").Rows.Add(New Object() {-1, -3, -3, 6, 13, 6, -3, -3, -1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {-1, -3, -1, 13, 24, 13, -1, -3, -1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {-1, -3, -3, 6, 13, 6, -3, -3, -1})
        DSFilter.Tables("9x9").Rows.Add(New Object() {0, -1, -3, -3, -1, -3, -3, -1, 0})
        DSFilter.Tables("9x9").Rows.Add(New Object() {0, -1, -1, -3, -3, -3, -1, -1, 0})
        DSFilter.Tables("9x9").Rows.Add(New Object() {0, 0, 0, -1, -1, -1, 0, 0, 0})

    End Select

    DSFilter.AcceptChanges()

  End Sub

  ''' <summary>
  ''' Builds the four kernel tables. The columns are Double, so fractional values
  ''' fit. Each table has exactly n columns, and DoConvolution checks that count
  ''' against MatrixSize.
  ''' </summary>
  Private Sub InitDataSet()

    ' The only call is from Load, so each dialog builds its tables once.
    DSFilter = New DataSet
    Dim t33 As New DataTable()
    t33.TableName = "3x3"
    ' NewKernelColumn maps to the names C1..Cn, but DoConvolution reads cells by position, so the
    ' order of these Add calls is what sets the kernel's column order.
    t33.Columns.Add(New DataColumn("C1", Type.GetType("System.Double")))
    t33.Columns.Add(New DataColumn("C2", Type.GetType("System.Double")))
    t33.Columns.Add(New DataColumn("C3", Type.GetType("System.Double")))
    DSFilter.Tables.Add(t33)

    Dim t55 As New DataTable()
    t55.TableName = "5x5"
    t55.Columns.Add(New DataColumn("C1", Type.GetType("System.Double")))
    t55.Columns.Add(New DataColumn("C2", Type.GetType("System.Double")))
    t55.Columns.Add(New DataColumn("C3", Type.GetType("System.Double")))
    t55.Columns.Add(New DataColumn("C4", Type.GetType("System.Double")))
    t55.Columns.Add(New DataColumn("C5", Type.GetType("System.Double")))
    DSFilter.Tables.Add(t55)

    Dim t77 As New DataTable()
    t77.TableName = "7x7"
    t77.Columns.Add(New DataColumn("C1", Type.GetType("System.Double")))
    t77.Columns.Add(New DataColumn("C2", Type.GetType("System.Double")))
    t77.Columns.Add(New DataColumn("C3", Type.GetType("System.Double")))
    t77.Columns.Add(New DataColumn("C4", Type.GetType("System.Double")))
    t77.Columns.Add(New DataColumn("C5", Type.GetType("System.Double")))
    t77.Columns.Add(New DataColumn("C6", Type.GetType("System.Double")))
    t77.Columns.Add(New DataColumn("C7", Type.GetType("System.Double")))
    DSFilter.Tables.Add(t77)

    Dim t99 As New DataTable()
    t99.TableName = "9x9"
    t99.Columns.Add(New DataColumn("C1", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C2", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C3", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C4", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C5", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C6", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C7", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C8", Type.GetType("System.Double")))
    t99.Columns.Add(New DataColumn("C9", Type.GetType("System.Double")))
    DSFilter.Tables.Add(t99)

  End Sub

  ''' <summary>
  ''' Keeps the current row within 0..MatrixSize-1. With MatrixSize 3, moving to row index 3 (the
  ''' grid's blank new-row line) snaps back to row 2, so the selection never rests on a row outside
  ''' the kernel.
  ''' </summary>
  Private Sub grdConvolution_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdConvolution.CurrentCellChanged
    If grdConvolution.CurrentRowIndex >= MatrixSize Then
      grdConvolution.CurrentRowIndex = MatrixSize - 1
      grdConvolution.Refresh()
    End If

  End Sub

#End Region

#Region " Menú Forma / Controles "

  ''' <summary>
  ''' The handler does not test Checked, so it also runs when this option is cleared because another
  ''' one was chosen; each run sets MatrixSize and rebuilds the grid.
  ''' </summary>
  Private Sub opt3x3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt3x3.CheckedChanged
    MatrixSize = 3
    SelectFilter()
  End Sub

  Private Sub opt5x5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt5x5.CheckedChanged
    MatrixSize = 5
    SelectFilter()
  End Sub

  Private Sub opt7x7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt7x7.CheckedChanged
    MatrixSize = 7
    SelectFilter()
  End Sub

  Private Sub opt9x9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt9x9.CheckedChanged
    MatrixSize = 9
    SelectFilter()
  End Sub

  ''' <summary>
  ''' Builds one grid table style per kernel table. Each MappingName must equal a DataTable name for
  ''' the grid to use that style when bound to the table. The loops share ranges, so the 9x9 style
  ''' gets C1..C9, the 7x7 style gets C1..C7, and so on.
  ''' </summary>
  Private Sub FormatColumns()
    Dim ts3 As New DataGridTableStyle
    ts3.MappingName = "3x3"
    Dim ts5 As New DataGridTableStyle
    ts5.MappingName = "5x5"
    Dim ts7 As New DataGridTableStyle
    ts7.MappingName = "7x7"
    Dim ts9 As New DataGridTableStyle
    ts9.MappingName = "9x9"

    For n As Integer = 1 To 3
      ts3.GridColumnStyles.Add(NewKernelColumn(n))
      ts5.GridColumnStyles.Add(NewKernelColumn(n))
      ts7.GridColumnStyles.Add(NewKernelColumn(n))
      ts9.GridColumnStyles.Add(NewKernelColumn(n))
    Next

    For n As Integer = 4 To 5
      ts5.GridColumnStyles.Add(NewKernelColumn(n))
      ts7.GridColumnStyles.Add(NewKernelColumn(n))
      ts9.GridColumnStyles.Add(NewKernelColumn(n))
    Next

    For n As Integer = 6 To 7
      ts7.GridColumnStyles.Add(NewKernelColumn(n))
      ts9.GridColumnStyles.Add(NewKernelColumn(n))
    Next

    For n As Integer = 8 To 9
      ts9.GridColumnStyles.Add(NewKernelColumn(n))
    Next

    ' A DataGrid refuses a second style with the same MappingName, so the old styles are cleared
    ' before the four new ones are added.
    grdConvolution.TableStyles.Clear()

    grdConvolution.TableStyles.Add(ts3)
    grdConvolution.TableStyles.Add(ts5)
    grdConvolution.TableStyles.Add(ts7)
    grdConvolution.TableStyles.Add(ts9)

    ' With ReadOnly set, grid cells cannot be edited, so the kernel applied is the one the filter
    ' method wrote. AllowNavigation False hides links to child rows.
    grdConvolution.AllowNavigation = False
    grdConvolution.AllowSorting = True
    grdConvolution.ReadOnly = True

  End Sub

  ''' <summary>
  ''' Creates one 40-pixel grid column bound to DataColumn "C" &amp; n, matching the names from
  ''' InitDataSet, so n = 4 binds to C4.
  ''' </summary>
  Private Function NewKernelColumn(ByVal n As Integer) As DataGridTextBoxColumn
    Dim col As New DataGridTextBoxColumn
    col.MappingName = "C" & n.ToString
    col.Width = 40
    Return col
  End Function

#End Region


#Region " Métodos Públicos "

  ''' <summary>
  ''' Preview filters whatever img.Image currently holds, so pressing it twice applies the kernel
  ''' twice; Button1 and Cancel call Reset on the image window.
  ''' </summary>
  Private Sub cmdDark_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPreview.Click
    DoConvolution()
  End Sub

  ''' <summary>
  ''' Restores the image and runs the convolution again before SetImage, so after a preview the
  ''' kernel is applied once. The dialog closes even when DoConvolution only showed the size
  ''' message.
  ''' </summary>
  Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
    m_ImageFrm.Reset()
    DoConvolution()
    m_ImageFrm.SetImage()
    Me.Close()
  End Sub

  ''' <summary>
  ''' Only calls Reset on the image window; the dialog stays open.
  ''' </summary>
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    m_ImageFrm.Reset()
  End Sub


  ''' <summary>
  ''' Calls Reset and closes without calling SetImage.
  ''' </summary>
  Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
    m_ImageFrm.Reset()
    Me.Close()
  End Sub

#End Region

#Region " Procesamiento "

  ''' <summary>
  ''' Copies the kernel for MatrixSize into integers and replaces the shown bitmap with a filtered
  ''' copy. On a size mismatch it only shows a message and leaves the image as it was.
  ''' </summary>
  Private Sub DoConvolution()
    'Vamos a sacar los datos para la convolución
    Dim drData As DataTable = Nothing
    Select Case MatrixSize
      Case 3
        drData = DSFilter.Tables("3x3")
      Case 5
        drData = DSFilter.Tables("5x5")
      Case 7
        drData = DSFilter.Tables("7x7")
      Case 9
        drData = DSFilter.Tables("9x9")
    End Select
    'Comprobamos que los datos son correctos
    If drData.Rows.Count = MatrixSize And drData.Columns.Count = MatrixSize Then
      ' Reached only when the table has exactly MatrixSize rows and columns, for example 3 by 3
      ' for 3x3. An empty table fails the test and shows the message instead of indexing past the
      ' last row.
      Cursor = Cursors.WaitCursor
      'Leemos los datos del grid
      Dim k(,) As Integer = _
        CType(Array.CreateInstance(GetType(System.Int32), MatrixSize, MatrixSize), Integer(,))

      ' Copies cell (row i, column j) into k(i, j). CInt rounds the Double cells to the nearest
      ' integer, with halves going to the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4; a
      ' DBNull cell makes CInt throw InvalidCastException.
      For i As Integer = 0 To MatrixSize - 1
        For j As Integer = 0 To MatrixSize - 1
          k(i, j) = CInt(drData.Rows(i)(j))
        Next
      Next

      Dim bmp As Bitmap
      Dim filter As Convolution

      ' AForge reads this clone. Apply writes a new bitmap, so the clone can be disposed straight
      ' afterwards.
      bmp = CType(m_ImageFrm.img.Image.Clone, Bitmap)

      ' AForge takes the divisor from the sum of k, or uses 1 when the sum is 0, and clamps each
      ' result to the pixel range.
      filter = New Convolution(k)


      ' src keeps a reference to the clone so it can be disposed once bmp points at the filtered
      ' result.
      Dim src As Bitmap = bmp
      bmp = filter.Apply(src)
      src.Dispose()

      ' The new bitmap is assigned before the old one is disposed, so the control never holds a
      ' disposed image.
      Dim shown As System.Drawing.Image = m_ImageFrm.img.Image
      m_ImageFrm.img.Image = bmp
      shown.Dispose()
      ' The cursor is reset only on this path; the message branch never changed it.
      Cursor = Cursors.Default
    Else
      ' For MatrixSize 5 the message ends with 5x5.
      MsgBox("La matriz no tiene dimensión " & _
        MatrixSize.ToString & "x" & MatrixSize.ToString)
    End If
  End Sub
#End Region

End Class
