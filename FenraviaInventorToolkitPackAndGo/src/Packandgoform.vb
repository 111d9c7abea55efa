' Holds the options for a pack-and-go run in five properties, shows them in a dialog and hands the
' run back to the command that created the form. The caller sets the properties before showing the
' form, because the Load handler copies them into the checkboxes and text box. After that, each
' control's change handler writes its value back to the matching property, so the properties track
' what the dialog shows. Pressing OK calls ProcessPackandGo on the creating command, which can
' read the options from these properties.
Imports System.IO
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base

Partial Public Class PackandGoForm

    Private _Hierarchy As Boolean
    Private _Include As Boolean
    Private _Email As Boolean
    Private _AddStyles As Boolean
    Private _ZipName As String

    ''' <summary>
    ''' The command passed in is kept so the OK and Help buttons can call back into it.
    ''' </summary>
    Friend Sub New(calledfrom As PackAndGoCommand)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call below.
        callingcommand = calledfrom
    End Sub

    ''' <summary>
    ''' Setting Checked and Text here can raise the change handlers below, but they only write the
    ''' same values back, so loading leaves the properties unchanged.
    ''' </summary>
    Private Sub PackandGoForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Set up the dialog from the form properties.

        ChkHierarchy.Checked = Hierarchy
        ChkIncludeFiles.Checked = Include
        ChkemailPacknGo.Checked = Email
        ChkStyles.Checked = AddStyles
        TxtZipName.Text = ZipName


    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click

        callingcommand.ProcessPackandGo()

    End Sub

    Private Sub CmdHelp_Click(sender As Object, e As EventArgs) Handles CmdHelp.Click
        callingcommand.Showhelp()
    End Sub

    ''' <summary>
    ''' Pressing F1 is routed through the Help button, so both ways show the same help.
    ''' </summary>
    Private Sub PackandGoForm_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        CmdHelp.PerformClick()
    End Sub

    Private Sub CmdzipFileSelect_Click(sender As Object, e As EventArgs) Handles CmdzipFileSelect.Click

        ' CheckFileExists is off so the user can name a ZIP that does not exist yet, while
        ' CheckPathExists still requires an existing folder.
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.CheckPathExists = True
        SaveFileDialog1.DefaultExt = "zip"
        SaveFileDialog1.Filter = "*.zip|*.zip"
        SaveFileDialog1.FilterIndex = 0
        SaveFileDialog1.ValidateNames = True
        SaveFileDialog1.Title = "Choose ZIP File"
        ' The dialog starts in the current ZipName's folder only when that folder exists; the
        ' empty Catch ignores paths that Path.GetDirectoryName rejects and leaves the default
        ' folder.
        Try
            If Directory.Exists(Path.GetDirectoryName(ZipName)) Then SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(ZipName)
        Catch
        End Try
        SaveFileDialog1.FileName = TxtZipName.Text


        ' Cancel leaves the name as it was; OK updates the text box, and its TextChanged handler
        ' then stores the new name in ZipName.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            TxtZipName.Text = SaveFileDialog1.FileName
        End If

    End Sub

    Public Property Hierarchy As Boolean
        Get
            Return _Hierarchy
        End Get
        Set(value As Boolean)
            _Hierarchy = value
        End Set
    End Property

    Public Property Include As Boolean
        Get
            Return _Include
        End Get
        Set(value As Boolean)
            _Include = value
        End Set
    End Property

    Public Property Email As Boolean
        Get
            Return _Email
        End Get
        Set(value As Boolean)
            _Email = value
        End Set
    End Property

    Public Property AddStyles As Boolean
        Get
            Return _AddStyles
        End Get
        Set(value As Boolean)
            _AddStyles = value
        End Set
    End Property

    Public Property ZipName As String
        Get
            Return _ZipName
        End Get
        Set(value As String)
            _ZipName = value
        End Set
    End Property

    ''' <summary>
    ''' Each of these handlers copies the control's new state into its property, so the caller can
    ''' read the choices after the dialog closes.
    ''' </summary>
    Private Sub ChkHierarchy_CheckedChanged(sender As Object, e As EventArgs) Handles ChkHierarchy.CheckedChanged
        Hierarchy = sender.Checked
    End Sub

    Private Sub ChkIncludeFiles_CheckedChanged(sender As Object, e As EventArgs) Handles ChkIncludeFiles.CheckedChanged
        Include = sender.checked
    End Sub

    Private Sub ChkemailPacknGo_CheckedChanged(sender As Object, e As EventArgs) Handles ChkemailPacknGo.CheckedChanged
        Email = sender.checked
    End Sub

    Private Sub ChkStyles_CheckedChanged(sender As Object, e As EventArgs) Handles ChkStyles.CheckedChanged
        AddStyles = sender.checked
    End Sub

    Private Sub TxtZipName_TextChanged(sender As Object, e As EventArgs) Handles TxtZipName.TextChanged
        ZipName = sender.Text
    End Sub
End Class

Friend Structure Zipfilenames
    Public filename As String
    Public fileinzipname As String
End Structure
