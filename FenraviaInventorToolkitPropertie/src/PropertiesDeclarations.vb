' The registry keys and names the Properties commands use unqualified, and the fields through which
' the option panels and forms reach their command.

Partial Public Class AutoPropertiesCommand
    ''' <summary>The command's key under the toolkit's registry prefix.</summary>
    Private Const regSection As String = "AutoProperties"
    ' File name, units, mass, volume and area keys are also the names of the properties and
    ' parameters written.
    Private Const fileNameRegKey As String = "FileName"
    Private Const folderNameRegKey As String = "FolderName"
    Private Const massRegKey As String = "Mass"
    Private Const volumeRegKey As String = "Volume"
    Private Const areaRegKey As String = "Area"
    Private Const flatPatternExtentsRegKey As String = "FlatPatternExtents"
    Private Const firstViewScaleRegKey As String = "FirstViewScale"
    Private Const firstSheetSizeRegKey As String = "FirstSheetSize"
    Private Const unitsRegKey As String = "Units"
End Class

Partial Public Class SetPropertiesCommand
    Private Const regSection As String = "SetProperties"
    Private Const UpdatePropertiesOnSaveRegKey As String = "UpdatePropertiesOnSave"
    Private Const UpdatePropertiesOnSaveiptRegKey As String = "UpdatePropertiesOnSaveipt"
    Private Const UpdatePropertiesOnSaveiamRegKey As String = "UpdatePropertiesOnSaveiam"
    Private Const UpdatePropertiesOnSaveidwdwgRegKey As String = "UpdatePropertiesOnSaveidwdwg"
    Private Const UpdatePropertiesOnSaveipnRegKey As String = "UpdatePropertiesOnSaveipn"
    Private Const DefaultXMLRegKey As String = "DefaultXML"
    Private Const autofilenameRegKey As String = "AutoFileName"
    Private Const autofilenamepropertyRegKey As String = "AutoFileNameProperty"
    Private Const autofoldernameRegKey As String = "AutoFolderName"
    Private Const autofoldernamepropertyRegKey As String = "AutoFolderNameProperty"
    Private Const xmlFilePathRegKey As String = "XmlFilePath"
    ''' <summary>The definition file's name, after the design data folder (which ends with "\").</summary>
    Private Const defaultxmlname As String = "PropertyDef.xml"
    ''' <summary>The command's registry key: the toolkit's prefix and regSection.</summary>
    Private regpath As String
End Class

Partial Public Class AutoPropertiesOptions
    Private oAutoSetproperties As AutoPropertiesCommand
End Class

Partial Public Class SetPropertiesOptions
    Private oMCSetproperties As SetPropertiesCommand
End Class

Partial Public Class FrmMCEditPropertyDef
    Private oSetproperties As SetPropertiesCommand
End Class

Partial Public Class FrmMCPropertiesDynamic
    Private intMCsetproperties As SetPropertiesCommand
End Class
