Imports System.Windows.Forms
Imports Fenravia.InventorToolkit.Base

Public Class AssemblyOptions

    Sub New(ByVal randomColourPaint As RandomColourPaintCommand)
        ' Set before InitializeComponent, because adding Panel1 there raises ControlAdded, which
        ' reads this field.
        RandomColour = randomColourPaint
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Dim RandomColour As RandomColourPaintCommand

    Private Sub AssemblyOptions_ControlAdded(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ControlAdded
        Try
            cbColourScheme.Text = RandomColour.ColourScheme
            cbColourScheme.Items.AddRange(RandomColour.Colours)
        Catch
        End Try
    End Sub

    Public Sub AssemblyOptions_Set()
        ' Saves the combo text; a name not in the list is saved as Base.
        RandomColour.ColourScheme = cbColourScheme.Text
    End Sub

End Class
