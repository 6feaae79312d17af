''' <summary>
''' Turns clicks on the toolbar form's buttons into a single Action event, so this form holds no
''' image-processing logic of its own. Each Click handler passes a distinct MainForm.ToolBarEvents
''' value. Whatever subscribes to Action decides what operation to perform. No state is kept between
''' clicks, and the handlers may fire in any order.
''' </summary>
Public Class Toolbar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates the buttons, and the Handles clauses below attach only once
    ''' those WithEvents fields are assigned. Without this call, no click would reach its handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Toolbar "

    ''' <summary>
    ''' Load does no setup of its own, so all layout and button state comes from the designer code.
    ''' </summary>
    Private Sub Toolbar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region " Actions "

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        ' throw new Toolbar action for mainform to process
        RaiseEvent Action(MainForm.ToolBarEvents.evOpen)
    End Sub

    ''' <summary>
    ''' Every handler below follows the same pattern: a new button needs its own member in
    ''' MainForm.ToolBarEvents so that the subscriber can tell it apart from the others.
    ''' </summary>
    Private Sub cmdRegiStack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegiStack.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evRegiStack)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evSave)
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evCopy)
    End Sub

    Private Sub cmdFlipHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlipHorizontal.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evFlipHorizontal)
    End Sub


    Private Sub cmdFlipVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlipVertical.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evFlipVertical)
    End Sub

    Private Sub cmdRot90Right_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRot90Right.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evRot90Rigth)
    End Sub

    Private Sub cmdRot90Left_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRot90Left.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evRot90Left)
    End Sub

    Private Sub cmdRot180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRot180.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evRot180)
    End Sub

    ''' <summary>
    ''' The custom rotation button sends only evRotFree and carries no angle, so the subscriber, not
    ''' this form, must obtain any value it needs.
    ''' </summary>
    Private Sub cmdCustomRot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustomRot.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evRotFree)
    End Sub

    Private Sub cmdCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrop.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evCrop)
    End Sub

    Private Sub cmdResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResize.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evResize)
    End Sub

    Private Sub cmdBinning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBinning.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evBinning)
    End Sub

    Private Sub cmdInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInvert.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evInvert)
    End Sub

    Private Sub cmdHistoStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHistoStretch.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evHistostretch)
    End Sub

    Private Sub cmdDDP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDDP.Click
        RaiseEvent Action(MainForm.ToolBarEvents.evDDP)
    End Sub

    ''' <summary>
    ''' The event carries only which button was pressed. If no handler is attached, RaiseEvent does
    ''' nothing, so clicks are ignored until the owner subscribes.
    ''' </summary>
    Public Event Action(ByVal btn As MainForm.ToolBarEvents)

#End Region

End Class
