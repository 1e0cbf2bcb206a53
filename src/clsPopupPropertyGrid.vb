Imports C1.Win.C1Preview
Imports C1.Win.C1Input
Imports System.Drawing.Printing
Imports System.Runtime
Imports ComFun

''' <summary>
''' Wraps one frmProperty popup, listens to its owner's window messages and forwards the popup's
''' events.
''' </summary>
Public Class clsPopupPropertyGrid
    Inherits NativeWindow ' Listen for window messages
#Region "declare "


    ' The various window messages we will track; in this case
    ' for when the window focus changes.

    Private Const WM_ACTIVATE As Int32 = &H6
    Private Const WM_ACTIVATEAPP As Int32 = &H1C
    Private Const WM_NCACTIVATE As Int32 = &H86
    Private Const KEYEVENTF_KEYUP As Integer = &H2

    Private WithEvents Filter As FormMessageFilter
    Private WithEvents mPopupForm As IPopupPropertyGrid
    Private mOwnerForm As Form
    Private mPopupShowing As Boolean

    'Interop SendMessage API
    Private Declare Auto Function SendMessage Lib "user32" (ByVal handle As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32
    Private Declare Auto Function PostMessage Lib "user32" (ByVal handle As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

#End Region

#Region "property"
    Public Event AfterEditPropValue As EditPropValueEventHandler
    Public Event BeforeEditPropValue As EditPropValueEventHandler
    Public Event PopupClosed As ComFun.PopupClosedEventHandler
    Public Event PopupCancel As ComFun.PopupCancelEventHandler
    Public Event FillPropertyGrid As FillPropertyGridEventHandler
    Public Event FillcmbObject As FillcmbObjectEventHandler
    Public Event AfterShowPopup As EventHandler
    Public Event ListItemKeyDown As System.Windows.Forms.KeyEventHandler
    Public Event ListItemKeyUp As System.Windows.Forms.KeyEventHandler
    Public Event ListItemKeyPress As System.Windows.Forms.KeyPressEventHandler
  
    Public ReadOnly Property OwnerForm() As System.Windows.Forms.Form
        Get
            Return mOwnerForm
        End Get
    End Property

    Public Property ObjectName() As String
        Get
            Return mPopupForm.ObjectName
        End Get
        Set(ByVal Value As String)
            mPopupForm.ObjectName = Value
        End Set
    End Property
    ''' <summary>
    ''' Writing False stops WndProc's focus handling without hiding the form.
    ''' </summary>
    Public Property PopupShowing() As Boolean
        Get
            Return mPopupShowing
        End Get
        Set(ByVal value As Boolean)
            mPopupShowing = value
        End Set
    End Property

#End Region ' Properties
    Public Sub AddOwnForm(ByVal Owner As Form)
        ' A Nothing owner leaves any earlier owner and listener in place.
        If Owner Is Nothing Then
            Exit Sub
        End If
        ' An MDI child is not a top-level window, so activation messages are caught on its MDI
        ' parent, which also becomes the owner.
        If Owner.MdiParent Is Nothing Then
            mOwnerForm = Owner
            ' Make sure we receive window messages regardless of whether we ever handle them.

            ReleaseHandle()
            AssignHandle(Owner.Handle)
        Else
            mOwnerForm = Owner.MdiParent
            ReleaseHandle()
            AssignHandle(Owner.MdiParent.Handle)
        End If
        ' As an owned form the popup stays above its owner and is minimized with it.
        mOwnerForm.AddOwnedForm(mPopupForm)
    End Sub

#Region "function"

  Public Sub ClosePopupForm()
        mPopupForm.Hide()
        If mOwnerForm IsNot Nothing Then
            mOwnerForm.Focus()
        End If
    End Sub

    Public Sub RefreshProp(Optional ByVal ObjectName As String = "")
        mPopupForm.RefreshProp(ObjectName)
    End Sub

    Public Sub ShowPopup()
        ' Set before showing so WndProc starts reacting at once; the popup's PopupFormHide event
        ' clears it.
        mPopupShowing = True
        mPopupForm.Show()
        mPopupForm.Activate()
    End Sub

#End Region ' Methods
#Region "WndProc"

    ' If the window focus changes and we are not the focused window,
    ' then lose focus.

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The owner's normal handling runs first; the popup only reacts afterwards and never
        ' swallows or changes the message.
        MyBase.WndProc(m)
        ' With no popup shown, every message passes through untouched.
        If Not mPopupShowing Then
            Return
        End If
        Select Case m.Msg
            ' While the popup is up it takes focus, which would grey the owner's caption; forcing
            ' WParam 1 keeps the owner looking active.
            Case WM_NCACTIVATE
                ' These messages are used whenever the focus changes, including when we have focus
                'but another form(such as an application's MDI child form) is activated.
                If (m.WParam.Equals(IntPtr.Zero)) Then
                    ' Setting WParam back to 1 will reset "focused" appearance. otherwise we will keep a highlighted focused title bar even after we close
                    SendMessage(Me.Handle, WM_NCACTIVATE, 1, IntPtr.Zero)
                End If

            Case WM_ACTIVATEAPP
                If m.WParam.Equals(IntPtr.Zero) Then
                    ' The application is losing activation: hide the dropdown.
                    mPopupForm.Hide()
                    ' Posted rather than sent, so the inactive title bar is drawn only after this
                    ' WM_ACTIVATEAPP has finished being handled.
                    PostMessage(Me.Handle, WM_NCACTIVATE, 0, IntPtr.Zero)
                End If
        End Select
    End Sub

#End Region ' WndProc

    Public Sub New()
        MyBase.New()

        ' The filter wraps the popup, so the popup must exist before the filter is built.
        mPopupForm = New frmProperty

        ' Install the message filter
        Filter = New FormMessageFilter(mPopupForm)
        ' The filter sees mouse messages for the whole application thread before they reach any
        ' control.
        Application.AddMessageFilter(Filter)

    End Sub

    ''' <summary>
    ''' Re-raised with this object as sender, so hosts see the wrapper rather than the form.
    ''' </summary>
    Private Sub mPopupForm_AfterEditPropValue(ByVal sender As Object, ByVal e As EditPropValueEventArgs) Handles mPopupForm.AfterEditPropValue
        RaiseEvent AfterEditPropValue(Me, e)

    End Sub

    Private Sub mPopupForm_BeforeEditPropValue(ByVal sender As Object, ByVal e As EditPropValueEventArgs) Handles mPopupForm.BeforeEditPropValue
        RaiseEvent BeforeEditPropValue(Me, e)

    End Sub

    Private Sub mPopupForm_FillcmbObject(ByVal sender As Object, ByVal e As FillcmbObjectEventArgs) Handles mPopupForm.FillcmbObject
        RaiseEvent FillcmbObject(Me, e)
    End Sub

    Private Sub mPopupForm_FillPropertyGrid(ByVal sender As Object, ByVal e As FillPropertyGridEventArgs) Handles mPopupForm.FillPropertyGrid
        RaiseEvent FillPropertyGrid(Me, e)
    End Sub

    Private Sub mPopupForm_PopupFormHide(ByVal sender As Object, ByVal e As System.EventArgs) Handles mPopupForm.PopupFormHide
        ' With the flag cleared, WndProc stops touching the owner's caption.
        mPopupShowing = False
        If mOwnerForm IsNot Nothing Then
            mOwnerForm.Focus()
        End If
    End Sub
    Private Sub mPopupForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mPopupForm.KeyDown
        RaiseEvent ListItemKeyDown(Me, e)
    End Sub
    Private Sub mPopupForm_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mPopupForm.KeyPress
        RaiseEvent ListItemKeyPress(Me, e)
    End Sub
    Private Sub mPopupForm_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mPopupForm.KeyUp
        RaiseEvent ListItemKeyUp(Me, e)
    End Sub

    Private Sub Filter_PopupCancel(ByVal sender As Object, ByVal e As PopupCancelEventArgs) Handles Filter.PopupCancel
        RaiseEvent PopupCancel(Me, e)
    End Sub

End Class
''' <summary>
''' This message filter is used to be informed that the user has clicked the mouse
''' outside the window.
''' </summary>
Friend Class FormMessageFilter
    Implements IMessageFilter

    ' The various message types we will filter for; in this case the mouse is clicked.
    ' NOTE: Tried a PostFilterMessage function, but when the dropdown was closed on a mouseup event,
    ' that triggered the mouseup to pass through on "our" button instead of what's beneath.
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_RBUTTONDOWN As Integer = &H204
    Private Const WM_MBUTTONDOWN As Integer = &H207
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const WM_NCMBUTTONDOWN As Integer = &HA7

    ' We just forward on the event to whomever wishes to know
    Public Event PopupCancel As ComFun.PopupCancelEventHandler
    Public Property PopupForm() As IPopupPropertyGrid
        Get
            Return mPopupForm
        End Get
        Set(ByVal value As IPopupPropertyGrid)
            mPopupForm = value
        End Set
    End Property
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If PopupForm Is Nothing = False AndAlso PopupForm.Visible Then ' Our dropdown is opened?
            ' Was the mouse pressed?
            Select Case m.Msg

                ' Button-down presses in both client and non-client areas.
                Case WM_LBUTTONDOWN, WM_RBUTTONDOWN, WM_MBUTTONDOWN, WM_NCLBUTTONDOWN, WM_NCRBUTTONDOWN, WM_NCMBUTTONDOWN
                    OnMouseDown()
            End Select
        End If
        ' Always False, so no message is ever consumed here.
        Return False
    End Function

    ''' <summary>
    ''' PopupForm must be a frmProperty, or the DirectCast throws InvalidCastException.
    ''' </summary>
    Private Sub OnMouseDown()
        ' Translate to the current global location of the mouse.
        Dim screenLocation As Point = Cursor.Position

        ' Is the mouse in the dropdown form? If we were a fancy textbox we should also include
        ' the mouse being in our own client area.
        Dim popuppropertyForm = DirectCast(PopupForm, frmProperty)
        ' Bounds of a top-level form and Cursor.Position are both screen coordinates, so they
        ' compare directly.
        If popuppropertyForm.Bounds.Contains(screenLocation) = False Then
            ' Raise the event
            Dim args As New PopupCancelEventArgs(PopupForm, screenLocation)
            RaiseEvent PopupCancel(Me, args)

            ' If the event handler didn't cancel it, close the dropdown.
            If args.Cancel = False Then
                ' Hidden only when no handler set Cancel.
                PopupForm.Hide()
            End If
        End If
    End Sub

    Public Sub New(ByVal Popup As IPopupPropertyGrid)
        mPopupForm = Popup

    End Sub
    Private mPopupForm As IPopupPropertyGrid
End Class
