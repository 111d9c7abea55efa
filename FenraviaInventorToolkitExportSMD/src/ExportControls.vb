' Holds the shared state and control fields of a Windows Forms dialog for export settings, and
' releases its designer components when the form is disposed. The controls cover DXF version, text
' location and text size (scaled or fixed), line and spline handling, component filtering, row
' merging and thickness formatting. Non-shared fields start as Nothing or False.
Imports System.Text
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.InventorToolkit.Base.Application
Imports Inventor

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is always disposed, even if disposing the
        ' component container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True). It is
            ' Nothing when the designer created no components, so the check avoids a null
            ' reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelDXFTextLocation As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDXFTextLocation As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxDXFTextSize As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDXFTextScale As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This radio button and the next one choose between a scaled text size (ComboBoxDXFTextScale)
    ''' and a fixed size (NumericUpDownDXFFixedTextSize).
    ''' </summary>
    Friend WithEvents RadioButtonDXFTextSizeScaled As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDXFTextSizeFixed As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDownDXFFixedTextSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxRebaseToFirstQuadrant As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMergePolyLines As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSimplifySplines As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelpInfoButton As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonRowMergeByPartNumber As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRowMergeByFileName As System.Windows.Forms.RadioButton
    Friend WithEvents LabelUpdating As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxFilterOutReferenceComps As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilterOutInvisibleComps As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownThicknessDP As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxIncludeThicknessUnits As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDXFVersion As System.Windows.Forms.ComboBox

#Region "Global Variables"
    'First define the Application
    Dim m_application As Inventor.Application

    Dim Title As String


    ''' <summary>
    ''' A Boolean field starts as False.
    ''' </summary>
    Private Initialized As Boolean

    ''' <summary>
    ''' The doubled quote in the literal stands for a single quote character, so the constant holds
    ''' five characters: &lt; &gt; " ' &amp;.
    ''' </summary>
    Private Const ForbiddenChars As String = "<>""'&"

    Private oTrans As Transaction

    'Latest Properties Dictionaries

    Private Shared DXFNewLineEntry As String = "                                                              "

#End Region

End Class
