' Packs the active Inventor document and the files it references into a zip beside the document,
' then either opens an Outlook message with the zip attached or offers to show the zip in
' Explorer. ExecuteCommand stores the document, the zip name and the form in shared fields and
' shows the form modally; ProcessPackandGo reads those fields back, so it must run after
' ExecuteCommand and while that form is still open. The four Boolean options pass from the
' registry to the form and back, so each run starts with the user's previous choices. CreateZip
' first builds a full list of source paths and their names inside the zip, then writes them all in
' one stream.
Imports Inventor
Imports System.Runtime.InteropServices
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports ICSharpCode.SharpZipLib.Checksum
Imports Fenravia.Common.NetUtils
Imports Fenravia.Common.InventorUtils
Imports Microsoft.Win32


Partial Public Class PackAndGoCommand
    Inherits Base.CustomCommand

    ''' <summary>
    ''' Registry values that are missing read as False, so the form starts with every option
    ''' unchecked on first use.
    ''' </summary>
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal registryPath As String)

        helpbookmark = "Pack & Go"

        'call base constructor to create button
        MyBase.CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

        'set registry path for storing options
        regpath = registryPath & regSection

        'read settings from registry
        hierarchy = CBool(RegistryUtils.ReadRegistry(regpath, hierarchyRegKey, False, RegistryHive.CurrentUser))
        include = CBool(RegistryUtils.ReadRegistry(regpath, includeRegKey, False, RegistryHive.CurrentUser))
        email = CBool(RegistryUtils.ReadRegistry(regpath, emailRegKey, False, RegistryHive.CurrentUser))
        addStyles = CBool(RegistryUtils.ReadRegistry(regpath, addStylesRegKey, False, RegistryHive.CurrentUser))

    End Sub

#Region "Custom Button Definition"

    Public cmdStdIcon As Icon = My.Resources.ButtonPackAndGoSmall
    Public cmdLargeIcon As Icon = My.Resources.ButtonPackAndGoLarge

    ''' <summary>
    ''' Option flags shown on the form and saved under regpath for the current user.
    ''' </summary>
    Friend hierarchy As Boolean = False
    Friend include As Boolean = False
    Friend email As Boolean = False
    Friend addStyles As Boolean = False
    Friend regpath As String

#End Region


#Region "Command Execution"

    ''' <summary>
    ''' Returns without acting when Level() is False, and stops a command that is already running so
    ''' the new run starts from fresh state.
    ''' </summary>
    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)

        If Not MyBase.Level() Then Exit Sub

        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()

    End Sub

    ''' <summary>
    ''' The zip goes in the document's own folder under the document's base name, so
    ''' C:\Work\Frame.iam gives C:\Work\Frame.zip. ShowDialog blocks until the form closes.
    ''' </summary>
    Public Overrides Sub ExecuteCommand()

        'get active document
        oDOc = m_application.ActiveDocument

        'now set output zip filename 
        zipName = System.IO.Path.ChangeExtension((oDOc.FullFileName), ".zip")

        'show dialog to select remaining options
        frmpackandGo = New PackandGoForm(Me)

        'add transfer variables
        With frmpackandGo
            .Text = "Pack and Go " & System.IO.Path.GetFileName(oDOc.FullFileName)
            .Hierarchy = hierarchy
            .Include = include
            .Email = email
            .AddStyles = addStyles
            .ZipName = zipName
        End With

        frmpackandGo.ShowDialog()

    End Sub

#End Region

#Region "Command Methods"

    ''' <summary>
    ''' Options are saved before packing starts, so they persist even if the zip fails. CreateZip
    ''' gets an empty tools folder from here, so its project-file step never runs on this path. The
    ''' form is closed at the end whatever the outcome.
    ''' </summary>
    Public Sub ProcessPackandGo()

        'open transfer varaibles
        With frmpackandGo
            hierarchy = .Hierarchy
            include = .Include
            email = .Email
            addStyles = .AddStyles
            zipName = .ZipName
        End With

        'save form options to registry
        RegistryUtils.WriteRegistry(regpath, hierarchyRegKey, hierarchy, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, includeRegKey, include, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, emailRegKey, email, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regpath, addStylesRegKey, addStyles, RegistryHive.CurrentUser)

        Dim success As Boolean

        Try
            'pack and go
            success = CreateZip(frmpackandGo, m_application, oDOc, zipName, addStyles, hierarchy, include, "")

            'attach to email
            If success Then
                ' CreateZip shows a message and returns False on failure, so then neither email
                ' nor folder prompt follows.
                If email Then AttachToEmail(zipName) Else PromptUserToOpenZipFolder(zipName)
            End If


        Catch ex As Exception
            ' Catches exceptions from the email or folder prompt; CreateZip already reports its
            ' own failures and returns False.
            MsgBox(ex.Message, , "Pack and Go Command failed")
        End Try

        frmpackandGo.Close()

    End Sub


    ''' <summary>
    ''' Returns True only when every listed file was written. On any exception it shows the message
    ''' and returns False; the Finally block still finishes and closes the stream, so a partial zip
    ''' can remain on disk.
    ''' </summary>
    Friend Function CreateZip(ByRef packform As PackandGoForm,
                              ByRef oapp As Inventor.Application,
                              ByRef oDoc As Inventor.Document,
                              ByVal zipfilename As String,
                              Optional includestyles As Boolean = False,
                              Optional includehierarchy As Boolean = False,
                              Optional includeotherfiles As Boolean = False,
                              Optional toolsappdir As String = "") As Boolean

        Dim zipinInforMap As New Collection
        Dim zipout As ZipOutputStream = Nothing

        Try

            'delete existing file to avoid overwrite
            If System.IO.File.Exists(zipfilename) Then System.IO.File.Delete(zipfilename)

            Dim zippedNamesWin As String
            Dim refFiles As HashSet(Of String)
            Dim zipfiles As Zipfilenames
            Dim designFile As String

            'add relevant inventor files to zipfile 

            'Designs
            If includestyles Then

                ' Only the top level of the design data folder is scanned; files ending in ".exe"
                ' are skipped and the rest go under "Design\" in the zip.
                For Each designFile In IO.Directory.GetFiles(oapp.FileLocations.DesignDataPath, "*.*", IO.SearchOption.TopDirectoryOnly)

                    'add all design files
                    If IO.Path.GetExtension(designFile) = ".exe" Then Continue For

                    zipfiles.filename = designFile
                    zipfiles.fileinzipname = "Design\" & IO.Path.GetFileName(designFile)
                    zipinInforMap.Add(zipfiles)

                Next

                ' Adds packngo.ipj from the given folder, renamed after the zip, so Frame.zip
                ' carries Frame.ipj at its top level.
                If toolsappdir <> "" Then

                    zipfiles.filename = toolsappdir & "\packngo.ipj"
                    zipfiles.fileinzipname = IO.Path.GetFileNameWithoutExtension(zipfilename) & ".ipj"
                    zipinInforMap.Add(zipfiles)

                End If

            End If

            ' A HashSet keeps each referenced path once, so sibling files found below cannot be
            ' added twice.
            refFiles = CommonInventor.CollectionStringtoHashsetString(CommonInventor.GetReferencedFiles(oDoc))

            'ilogic or post files
            If includeotherfiles Then

                Try
                    ' Loops over a copy because the set grows inside the loop. Every file in the
                    ' same folder with the same base name is added, so Bracket.ipt also brings
                    ' Bracket.txt. An error ends the scan silently and keeps what was already
                    ' added.
                    For Each w As String In refFiles.ToList()
                        Dim p As String = IO.Path.GetDirectoryName(w)
                        Dim s As String
                        Dim s1 As String = IO.Path.GetFileNameWithoutExtension(w) & ".*"
                        Dim filez As String() = IO.Directory.GetFiles(p, s1)
                        For Each s In filez
                            refFiles.Add(s)
                        Next s

                    Next w
                Catch ex As Exception


                End Try

            End If

            'add referenced inventor files to list
            For Each zippedNamesWin In refFiles

                zipfiles.filename = zippedNamesWin
                If includehierarchy Then

                    Dim oproject As String
                    Dim s As String
                    Dim s1 As String

                    oproject = oDoc.Parent.FileLocations.Workspace

                    s = IO.Path.GetDirectoryName(zippedNamesWin)
                    ' A separator is appended to both paths so that C:\Work2 does not count as
                    ' inside C:\Work; InStr returns 1 only for a true prefix. With workspace
                    ' C:\Work and folder C:\Work\Sub, Mid(s, 7 + 2) gives "Sub", and the entry
                    ' becomes "Sub\A.ipt".
                    Dim i As Integer = InStr(s & IO.Path.DirectorySeparatorChar, oproject & IO.Path.DirectorySeparatorChar)

                    If oproject <> "" AndAlso i = 1 Then
                        s1 = Mid(s, Len(oproject) + 2)
                    Else
                        ' When the folder is not inside the workspace, the first three characters
                        ' are dropped, so "C:\Parts\Sub" becomes "Parts\Sub".
                        s1 = Mid(s, 4)
                    End If

                    ' A file directly in the workspace goes to the zip's top level.
                    zipfiles.fileinzipname = If(s1 = "", "", s1 & "\") & IO.Path.GetFileName(zippedNamesWin)
                Else

                    ' Without hierarchy every file sits at the zip's top level under its bare file
                    ' name.
                    zipfiles.fileinzipname = IO.Path.GetFileName(zippedNamesWin)

                End If
                zipinInforMap.Add(zipfiles)

            Next


            ' The CRC is computed for each file and set on its entry before PutNextEntry; level 6
            ' sets the compression strength.
            Dim crc As Crc32 = New Crc32()
            zipout = New ZipOutputStream(System.IO.File.Create(zipfilename))
            zipout.SetLevel(6)

            Dim fname As Zipfilenames


            For Each fname In zipinInforMap
                ' If a file cannot be read or written, packing stops and the zip is not
                ' reported as created.
                Try
                    packform.Txtprogress.Text = fname.fileinzipname
                    System.Windows.Forms.Application.DoEvents()

                    ' The whole file is read into a single buffer, whose length also gives the
                    ' entry size.
                    Dim fs As FileStream = System.IO.File.OpenRead(fname.filename)

                    Dim buffer As Byte() = New Byte(CInt(fs.Length - 1)) {}
                    fs.Read(buffer, 0, buffer.Length)

                    Dim entry As ZipEntry = New ZipEntry(fname.fileinzipname)
                    entry.DateTime = DateTime.Now
                    entry.Size = fs.Length
                    fs.Close()

                    crc.Reset()
                    crc.Update(buffer)

                    entry.Crc = crc.Value
                    zipout.PutNextEntry(entry)

                    zipout.Write(buffer, 0, buffer.Length)
                Catch ex As Exception
                    ' Rethrows with the source path in front of the message, so the outer Catch's
                    ' message box names the file that failed.
                    Throw New IOException(fname.filename & ": " & ex.Message, ex)

                End Try

            Next fname

            ' Clears the progress text only after every entry has been written.
            packform.Txtprogress.Text = ""
            Return True

        Catch ex As Exception
            MsgBox(ex.Message, , "Pack and Go Command failed")
            Return False

        Finally
            If zipout IsNot Nothing Then
                ' Finish writes the zip directory; it runs on failure as well, so the file is
                ' always closed.
                zipout.Finish()
                zipout.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Opens Outlook through late-bound COM and creates a mail item with an empty subject and body.
    ''' Any failure in adding the attachment is reported as the size limit and falls back to the
    ''' folder prompt. Any other failure, such as Outlook being unavailable, falls back to the
    ''' prompt without a message.
    ''' </summary>
    Private Sub AttachToEmail(zipPath As String)

        Try

            Dim EmailSubject As String = ""
            Dim EmailBody As String = ""

            Dim objOutlook = CreateObject("Outlook.Application")
            Dim objMessage = objOutlook.CreateItem(0)

            objMessage.Subject = EmailSubject
            objMessage.Body = EmailBody

            Try
                ''Attach and display
                m_application.StatusBarText = "Attaching to email..."
                objMessage.Attachments.Add(zipPath)
            Catch
                MsgBox("The zip folder size exceeds the maximum limit for email attachments...", , Me.cmdDisplayName)
                PromptUserToOpenZipFolder(zipPath)
                Exit Sub
            End Try

            ' The message is shown rather than sent, so the user addresses and sends it.
            objMessage.Display()
            objMessage = Nothing

        Catch
            PromptUserToOpenZipFolder(zipPath)
        End Try

    End Sub

    ''' <summary>
    ''' Asks whether to open the zip's location and does nothing on No.
    ''' </summary>
    Private Sub PromptUserToOpenZipFolder(ExportLocation As String)
        'prompts the user to open the zip location or not.
        If MsgBox("Open location of zip?", MsgBoxStyle.YesNo, Me.cmdDisplayName) = MsgBoxResult.Yes Then
            Dim FolderPath As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetDirectoryName(ExportLocation))
            ' The /select switch opens the zip's folder in Explorer with the zip already
            ' highlighted.
            Process.Start("explorer.exe", "/select,""" & ExportLocation & """")
        End If
    End Sub


#End Region


End Class
