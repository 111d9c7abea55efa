' Shows the option flags of an AutoPropertiesCommand as checkboxes. The flags are copied into the
' boxes as the form's controls are added, and copied back only when AutoPropertiesOptions_Set is
' called.
Imports Inventor
Public Class AutoPropertiesOptions

#Region "Variables"
    Private m_application As Inventor.Application
#End Region


    Public Sub New(mcAutoProperties As AutoPropertiesCommand, InventorApplication As Inventor.Application)

        ' Stored before InitializeComponent because adding controls there raises ControlAdded, and
        ' its handler reads this command.
        oAutoSetproperties = mcAutoProperties
        m_application = InventorApplication
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs once for each added control, so the boxes are refreshed repeatedly; any error, such as
    ''' a box not yet created, is ignored.
    ''' </summary>
    Private Sub AutoPropertiesOptions_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Try
            chkFileName.Checked = oAutoSetproperties.BFileName
            chkFolder.Checked = oAutoSetproperties.BFolderName
            chkMass.Checked = oAutoSetproperties.BMass
            chkVolume.Checked = oAutoSetproperties.BVolume
            chkArea.Checked = oAutoSetproperties.BArea
            chkFlatPatternExtents.Checked = oAutoSetproperties.BFlatpatternextents
            chkFirstViewScale.Checked = oAutoSetproperties.BFirstViewScale
            chkFirstSheetSize.Checked = oAutoSetproperties.BFirstSheetSize
            chkUnits.Checked = oAutoSetproperties.BUnits
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Callers must invoke this to keep changes, since ticking a box does not update the command by
    ''' itself.
    ''' </summary>
    Public Sub AutoPropertiesOptions_Set()
        Try
            oAutoSetproperties.BFileName = chkFileName.Checked
            oAutoSetproperties.BFolderName = chkFolder.Checked
            oAutoSetproperties.BMass = chkMass.Checked
            oAutoSetproperties.BVolume = chkVolume.Checked
            oAutoSetproperties.BArea = chkArea.Checked

            oAutoSetproperties.BFlatpatternextents = chkFlatPatternExtents.Checked
            oAutoSetproperties.BFirstViewScale = chkFirstViewScale.Checked
            oAutoSetproperties.BFirstSheetSize = chkFirstSheetSize.Checked

            oAutoSetproperties.BUnits = chkUnits.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chkFolder_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFolder.CheckedChanged

    End Sub
End Class
