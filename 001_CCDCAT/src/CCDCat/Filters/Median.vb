Imports CCDCat.CCDCat.FilterControl

Namespace CCDCat.Filters
Public Class Median
    Inherits System.Windows.Forms.UserControl
    Implements IFilterControl

#Region "Events"
    Public Event Apply() Implements IFilterControl.Apply
#End Region

#Region "Properties"
    Private _radious As Double
    Private _amount As Double
    Private _circularwindow As Boolean

    ''' <summary>
    ''' Radio de evaluación
    ''' </summary>
    ''' <value>Valor del radio de evaluación</value>
    ''' <returns>Radio de evaluación</returns>
    ''' <remarks>El valor debe ser un entero, pero se usa como double para mantener 
    '''  consistencia con los demás objetos de filtro de este proyecto</remarks>
    Public Property Radious() As Double
        Get
            Return _radious
        End Get
        Set(ByVal Value As Double)
            ' Only the field changes; the slider and its label are not moved.
            _radious = Value
        End Set
    End Property

    ''' <summary>
    ''' Porcentaje de pixels a filtrar
    ''' </summary>
    ''' <value>Porcentaje a filtrar [1,100]</value>
    ''' <returns>Porcentaje de píxels a filtrar</returns>
    ''' <remarks>El porcentaje comprendido entre 1 y 100 especifíca cuantos val
    '''  ores de los píxels se sustituyen por el valor resultante del filtro</remarks>
    Public Property Amount() As Double
        Get
            Return _amount
        End Get
        Set(ByVal Value As Double)
            _amount = Value
        End Set
    End Property

    ''' <summary>
    ''' Ventana de evaluación circular o cuadrada
    ''' </summary>
    ''' <value>True/False</value>
    ''' <returns>True/False</returns>
    Public Property CircularWindow() As Boolean
        Get
            Return _circularwindow
        End Get
        Set(ByVal Value As Boolean)
            _circularwindow = Value

        End Set
    End Property
#End Region

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

#End Region


    ''' <summary>
    ''' Load overwrites the fields with 3, 100 and True, so values set through the properties before
    ''' the control loads are lost. These match the designer defaults of the sliders, labels and
    ''' check box.
    ''' </summary>
    Private Sub Median_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Inicializamos las propiedades y los controles
        _radious = 3
        ' Setting Value in code does not raise Scroll, so the labels keep their designer text.
        BarMedianSize.Value = CInt(_radious)
        _amount = 100
        BarMedianPorcent.Value = CInt(_amount)
        _circularwindow = True
    End Sub

    Private Sub BarMedianSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarMedianSize.Scroll
        ' The slider gives whole numbers from 1 to 10, its default maximum.
        _radious = BarMedianSize.Value
        TMedianSize.Text = CStr(_radious)
    End Sub

    ''' <summary>
    ''' Apply is raised only on mouse release, so keyboard moves update the value without
    ''' reapplying.
    ''' </summary>
    Private Sub BarMedianSize_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMedianSize.MouseUp
        RaiseEvent Apply()
    End Sub

    Private Sub BarMedianPorcent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarMedianPorcent.Scroll
        ' The slider gives whole numbers from 0 to 100.
        _amount = BarMedianPorcent.Value
        TMedianPorcent.Text = CStr(_amount)
    End Sub

    Private Sub BarMedianPorcent_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BarMedianPorcent.MouseUp
        RaiseEvent Apply()
    End Sub

    Private Sub chkMedianCircularKernel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMedianCircularKernel.CheckedChanged
        _circularwindow = chkMedianCircularKernel.Checked
        ' Raised on every toggle, whether by the user or by code setting Checked.
        RaiseEvent Apply()
    End Sub
End Class
End Namespace
