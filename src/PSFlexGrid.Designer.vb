Partial Class PSFlexGrid
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Try
                If Not uColorCombo Is Nothing Then
                    Me.Controls.Remove(uColorCombo)
                    uColorCombo.Dispose()
                    uColorCombo = Nothing
                End If
            Catch

            End Try

            'Required by the Windows.Forms Form Designer
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows.Forms Class Composition Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows.Forms Class Composition Designer
    'It can be modified using the Windows.Forms Class Composition Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PSFlexGrid))
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CellButtonImage = CType(resources.GetObject("$this.CellButtonImage"), System.Drawing.Image)
        Me.Rows.DefaultSize = 18
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
