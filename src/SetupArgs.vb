Option Strict On
Option Explicit On 

Imports System.Windows.Forms
''' <summary>
''' Fields are public and writable, so an event handler can change Value or Cancel in place.
''' ComboList and ItemData are not set by the constructor and start as Nothing.
''' </summary>
Public Class EditPropValueEventArgs
    Inherits System.EventArgs
    Public ObjectName As String
    Public PropName As String
    Public Value As Object
    Public ComboList As String
    Public Cancel As Boolean
    Public ItemData As Object
    Public Sub New(ByVal ObjectName As String, ByVal PropName As String, ByVal Value As Object, ByVal Cancel As Boolean)
        Me.ObjectName = ObjectName
        Me.PropName = PropName
        Me.Value = Value
        Me.Cancel = Cancel
    End Sub
End Class
''' <summary>
''' Pairs an object name with the grid passed along with it. The constructor sets both.
''' </summary>
Public Class FillPropertyGridEventArgs
    Inherits System.EventArgs
    Public ObjectName As String
    Public PropGrid As PSFlexGrid
    Public Sub New(ByVal ObjectName As String, ByVal PropGrid As PSFlexGrid)
        Me.ObjectName = ObjectName
        Me.PropGrid = PropGrid
    End Sub
End Class
''' <summary>
''' Hands a combo box to event handlers as its only data.
''' </summary>
Public Class FillcmbObjectEventArgs
    Inherits System.EventArgs
    Public cmb As ComboBox
    Public Sub New(ByVal cmb As ComboBox)
        Me.cmb = cmb
    End Sub
End Class
