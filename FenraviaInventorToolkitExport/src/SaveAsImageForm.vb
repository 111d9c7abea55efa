Imports Fenravia.Common.NetUtils
Imports Microsoft.Win32

''' <summary>
''' Saves an image of Inventor's active view to a file the user names, at the size the user asks.
''' The choices are kept per user under regArea. SaveAsImageCommand shows it modeless.
''' </summary>
Public Class SaveAsImageForm
    Inherits Form

    ''' <summary>
    ''' Registry value names under m_regArea. The constructor reads them and ButtonSave_Click writes
    ''' them, so both must use the same names.
    ''' </summary>
    Private Const FileNameRegKey As String = "FileName"
    Private Const WidthRegKey As String = "Width"
    Private Const HeightRegKey As String = "Height"

    ''' <summary>
    ''' The Inventor application whose ActiveView is captured and whose status bar reports each
    ''' save.
    ''' </summary>
    Private m_application As Inventor.Application
    Private m_regArea As String
    Private m_command As SaveAsImageCommand

    Friend WithEvents TextBoxFileName As New TextBox With {.Name = "TextBoxFileName", .Left = 90, .Top = 12, .Width = 300}
    Friend WithEvents ButtonBrowse As New Button With {.Name = "ButtonBrowse", .Text = "...", .Left = 396, .Top = 11, .Width = 30}
    ''' <summary>
    ''' These bounds limit the pixel sizes passed to SaveAsBitmap. Sizes stored by ButtonSave_Click
    ''' come from these controls, so they lie in this range when read back.
    ''' </summary>
    Friend WithEvents NumericUpDownWidth As New NumericUpDown With {.Name = "NumericUpDownWidth", .Left = 90, .Top = 42, .Minimum = 16, .Maximum = 10000}
    Friend WithEvents NumericUpDownHeight As New NumericUpDown With {.Name = "NumericUpDownHeight", .Left = 90, .Top = 72, .Minimum = 16, .Maximum = 10000}
    Friend WithEvents ButtonSave As New Button With {.Name = "ButtonSave", .Text = "Save", .Left = 270, .Top = 105}
    Friend WithEvents ButtonClose As New Button With {.Name = "ButtonClose", .Text = "Close", .Left = 351, .Top = 105}

    Public Sub New(ByVal app As Inventor.Application, ByVal title As String, ByVal regArea As String, ByVal command As SaveAsImageCommand)
        m_application = app
        m_regArea = regArea
        m_command = command
        Text = title
        ClientSize = New Size(440, 140)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange({New Label With {.Text = "File name:", .Left = 10, .Top = 15, .Width = 75}, TextBoxFileName, ButtonBrowse,
                           New Label With {.Text = "Width:", .Left = 10, .Top = 45, .Width = 75}, NumericUpDownWidth,
                           New Label With {.Text = "Height:", .Left = 10, .Top = 75, .Width = 75}, NumericUpDownHeight, ButtonSave, ButtonClose})
        ' The defaults "", 1024 and 768 apply until a first successful save has stored values.
        ' CStr and CInt convert whatever the registry returns.
        TextBoxFileName.Text = CStr(RegistryUtils.ReadRegistry(m_regArea, FileNameRegKey, "", RegistryHive.CurrentUser))
        NumericUpDownWidth.Value = CInt(RegistryUtils.ReadRegistry(m_regArea, WidthRegKey, 1024, RegistryHive.CurrentUser))
        NumericUpDownHeight.Value = CInt(RegistryUtils.ReadRegistry(m_regArea, HeightRegKey, 768, RegistryHive.CurrentUser))
    End Sub

    Private Sub ButtonBrowse_Click(sender As Object, e As EventArgs) Handles ButtonBrowse.Click
        ' The dialog starts on the current text. Cancelling leaves the text unchanged, so a typed
        ' name is kept.
        Using dialog As New SaveFileDialog With {.Filter = "PNG (*.png)|*.png|JPEG (*.jpg)|*.jpg|Bitmap (*.bmp)|*.bmp", .FileName = TextBoxFileName.Text}
            If dialog.ShowDialog() = DialogResult.OK Then TextBoxFileName.Text = dialog.FileName
        End Using
    End Sub

    ''' <summary>Saves the image and keeps the choices; the form stays open for the next one.</summary>
    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        ' A name made only of spaces trims to "" and is rejected. The trimmed name is both the
        ' file written and the one remembered.
        Dim fileName As String = TextBoxFileName.Text.Trim()
        If fileName = "" Then
            MsgBox("Please enter the file name of the image...", MsgBoxStyle.OkOnly, Text)
            Return
        End If
        Try
            ' The choices are written only after SaveAsBitmap returns. A failed save, for example
            ' to a missing folder, leaves the previously remembered file name, width and height in
            ' place.
            m_application.ActiveView.SaveAsBitmap(fileName, CInt(NumericUpDownWidth.Value), CInt(NumericUpDownHeight.Value))
            RegistryUtils.WriteRegistry(m_regArea, FileNameRegKey, fileName, RegistryHive.CurrentUser)
            RegistryUtils.WriteRegistry(m_regArea, WidthRegKey, CInt(NumericUpDownWidth.Value), RegistryHive.CurrentUser)
            RegistryUtils.WriteRegistry(m_regArea, HeightRegKey, CInt(NumericUpDownHeight.Value), RegistryHive.CurrentUser)
            m_application.StatusBarText = "Fenravia Toolkit for Inventor - Image saved: " & fileName
        Catch ex As Exception
            ' Failures from the capture or from a registry write both end here, and the form stays
            ' open so the user can correct the input and try again.
            MsgBox("Cannot save the image:" & vbLf & vbLf & ex.Message, MsgBoxStyle.Exclamation, Text)
        End Try
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        ' Closing a form shown modeless also disposes it, so the command must create a new form to
        ' show it again.
        Close()
    End Sub

End Class
