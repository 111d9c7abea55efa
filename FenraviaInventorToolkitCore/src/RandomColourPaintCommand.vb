' Gives each top-level component of the active assembly an appearance from one of three fixed
' colour schemes, and gives Content Center parts a separate appearance. The constructor builds the
' ribbon button and reads the current user's last scheme from the registry, and the ColourScheme
' property writes it back. Running the command checks that an assembly is being edited, then calls
' Colorize inside one transaction that is ended on success and aborted on failure. Colorize
' switches to a design view named after the scheme and walks the occurrences, taking names from
' GetColourName by the shared counter and resolving them to assets through GetAppearance.
Imports Fenravia.Common.InventorUtils
Imports Inventor
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Microsoft.Win32


Partial Public Class RandomColourPaintCommand
    Inherits CustomCommand
    Protected Enum Scheme
        Base
        Pastel
        Metallic
    End Enum

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal registrypath As String)

        'get the icons etc

        cmdStdIcon = My.Resources.ico16MCColoriser
        cmdLargeIcon = My.Resources.ico32MCColoriser

        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

        regpath = registrypath
        ' "Base" is the fallback when nothing has been stored yet for this user.
        Dim colournames As [String] = CType(RegistryUtils.ReadRegistry(regpath, colourshemeRegkey, "Base", RegistryHive.CurrentUser), [String])

        ' The parse ignores case, but a stored name that matches no Scheme member makes Enum.Parse
        ' throw here, inside the constructor.
        colorscheme = CType([Enum].Parse(GetType(Scheme), colournames, True), Scheme)
        ' Colorize only ever increments the counter, so repeated runs carry on the colour cycle
        ' from where the previous run stopped.
        counter = 1
    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As NameValueMap)
        If Level = False Then Return 'exit if appLevel not met

        ' A run still in progress is stopped before a new one starts, so two runs never overlap.
        If m_commandIsRunning Then 'be sure and cleanup
            StopCommand()
        End If

        ExecuteCommand()
    End Sub
    Public Overrides Sub ExecuteCommand()
        ' OrElse short-circuits, so DocumentType is read only once the edit object is known to be
        ' a Document.
        If m_application.ActiveEditObject Is Nothing OrElse Not TypeOf m_application.ActiveEditObject Is Inventor.Document OrElse m_application.ActiveEditObject.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("Please open/activate an assembly document to run this command", vbExclamation)
            Return
        End If

        Dim oDoc As AssemblyDocument = m_application.ActiveEditObject

        ' All appearance changes go into one transaction, so the user can undo the whole colouring
        ' as a single "Colorize" step.
        Dim oTransaction As Transaction = m_application.TransactionManager.StartTransaction(oDoc, "Colorize")

        ' Colorize returns False only when an error escapes its per-occurrence handling, and only
        ' then are the changes rolled back.
        If Colorize(oDoc) = True Then
            oTransaction.[End]()
        Else
            oTransaction.Abort()
        End If
    End Sub
    Private Function Colorize(ByVal assDoc As AssemblyDocument) As Boolean
        Try
            Dim compDef As AssemblyComponentDefinition = assDoc.ComponentDefinition
            Dim repMan As RepresentationsManager = compDef.RepresentationsManager
            Dim vRepName As String = colorscheme.ToString + " Colours"

            ' The design view named after the scheme is reused if it exists and created otherwise,
            ' so each scheme keeps its own view. If creation fails too, colouring still goes ahead
            ' in the current view.
            Try
                repMan.DesignViewRepresentations(vRepName).Activate()
            Catch ex As Exception
                Try
                    repMan.DesignViewRepresentations.Add(vRepName, False).Activate()
                Catch ex2 As Exception

                End Try
            End Try

            'Iterate through the components in the assembly.
            For Each oOcc As ComponentOccurrence In compDef.Occurrences
                ' A failure on one occurrence is swallowed, and that component keeps its old
                ' appearance while the loop moves on.
                Try
                    If CommonInventor.IsContentCenterComponent(oOcc.Definition.Document) = True Then
                        'Set the appearance for the component
                        oOcc.Appearance = GetAppearance(assDoc, contentcenterappearancename)
                    Else
                        'Set the appearance for the component
                        oOcc.Appearance = GetAppearance(assDoc, GetColourName(colorscheme, counter))
                        ' Only non-Content-Center components advance the counter, so library parts
                        ' do not use up colours in the cycle.
                        counter += 1
                    End If
                Catch ex As Exception
                End Try
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Function GetColourName(ByVal sColorscheme As Scheme, ByVal intCount As Integer) As String
        Dim appearanceName As String = Nothing
        'Return a random appearance
        Try
            Select Case sColorscheme
                Case Scheme.Base
                    ' Nine names repeat by remainder. The first run starts at counter 1, so the
                    ' first component is Red, Violet (remainder 0) comes ninth, and counter 10
                    ' gives 10 Mod 9 = 1, Red again.
                    Select Case intCount Mod 9
                        Case 0
                            appearanceName = "Violet"

                        Case 1
                            appearanceName = "Red"

                        Case 2
                            appearanceName = "Dark Green"

                        Case 3
                            appearanceName = "Blue - Wall Paint - Glossy"

                        Case 4
                            appearanceName = "Yellow"

                        Case 5
                            appearanceName = "Orange"
                        Case 6
                            appearanceName = "Magenta"

                        Case 7
                            appearanceName = "Snow"

                        Case 8
                            appearanceName = "Cyan"
                    End Select
                Case Scheme.Pastel
                    Select Case intCount Mod 9
                        Case 0
                            appearanceName = "Wheat"

                        Case 1
                            appearanceName = "Cadet Blue"

                        Case 2
                            appearanceName = "Canary"

                        Case 3
                            appearanceName = "Pink"

                        Case 4
                            appearanceName = "Turquoise"

                        Case 5
                            appearanceName = "Olive Green"
                        Case 6
                            appearanceName = "Light Red"

                        Case 7
                            appearanceName = "Light Beige"

                        Case 8
                            appearanceName = "Light Steel Blue"
                    End Select
                Case Scheme.Metallic
                    ' The Metallic scheme cycles through eight names, so counter 9 gives 9 Mod 8 =
                    ' 1, Foil Gold.
                    Select Case intCount Mod 8
                        Case 0
                            appearanceName = "Aluminum - Polished"

                        Case 1
                            appearanceName = "Foil Gold"

                        Case 2
                            appearanceName = "Gunmetal"

                        Case 3
                            appearanceName = "Chrome - Polished"

                        Case 4
                            appearanceName = "Copper - Polished"

                        Case 5
                            appearanceName = "Brass - Satin"

                        Case 6
                            appearanceName = "Titanium"

                        Case 7
                            appearanceName = "Light Steel Blue"
                    End Select
            End Select
            ' A negative count gives a negative remainder that no case matches, and then Nothing
            ' is returned.
            Return appearanceName
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The document's own assets are tried first, and a miss copies the asset in from the "Inventor
    ''' Material Library". If the library lacks the name as well, the exception reaches the caller,
    ''' which in Colorize skips that component.
    ''' </summary>
    Private Function GetAppearance(ByVal oDoc As Inventor.Document, ByVal appearanceName As String) As Asset
        Try
            'Try to find the appearance asset in the document first
            Return oDoc.Assets.Item(appearanceName)
        Catch
            'Didn't find it in the document. Look in the library and copy that 
            'asset to the document.
            Return oDoc.Parent.AssetLibraries.Item("Inventor Material Library").AppearanceAssets.Item(appearanceName).CopyTo(oDoc)
        End Try
    End Function

    Public Property ColourScheme() As String
        Get
            ' The enum name is returned, which is the same form the constructor parses and the
            ' setter accepts.
            Return colorscheme.ToString
        End Get
        Set(ByVal Value As String)
            ' Any unrecognised name falls back to Base; the registry gets the name of the scheme chosen.
            Select Case Value
                Case "Base"
                    colorscheme = Scheme.Base
                Case "Pastel"
                    colorscheme = Scheme.Pastel
                Case "Metallic"
                    colorscheme = Scheme.Metallic
                Case Else
                    colorscheme = Scheme.Base
            End Select
            RegistryUtils.WriteRegistry(regpath, colourshemeRegkey, colorscheme.ToString, RegistryHive.CurrentUser)
        End Set
    End Property

    Public ReadOnly Property Colours As String()
        Get
            ' The scheme names come back in declaration order (Base, Pastel, Metallic), and each
            ' one is a value the ColourScheme setter recognises.
            Return [Enum].GetNames(GetType(Scheme))
        End Get
    End Property


End Class
