Imports System.IO

Module DXFProcessing

    ''' <summary>
    ''' Adds the text lines to DXFFile &amp; ".dxf" and rewrites that file; DXFFile is passed
    ''' without an extension. AddTextSucceeded is only ever set to False here, so the caller sets it
    ''' to True first.
    ''' </summary>
    Public Sub AddText(DXFFile As String, TextHeight As String, ListDXFText As System.Collections.Generic.List(Of String), ByRef AddTextSucceeded As Boolean,
                       DXFLineQTY As Integer, DXFTextSizeIsFixed As Boolean,
                       DXFTextSizeFixed As String, DXFTextSizeScaled As String, DXFTextLocation As String, DXFNewLineEntry As String,
                       DXFVersion As String)

        Try
            'set up defaults
            Dim NewTextHandSeed As String = ""

            'set up min/max from header/whole file
            Dim LimMinX As Double = 0
            Dim LimMaxX As Double = 0
            Dim LimMinY As Double = 0
            Dim LimMaxY As Double = 0

            'set up min/max from entities
            Dim EntLimMinX As Double = 99999
            Dim EntLimMaxX As Double = -99999
            Dim EntLimMinY As Double = 99999
            Dim EntLimMaxY As Double = -99999

            'set up store vars
            Dim HandSeedIndex As Integer = 0 'index of finding handseed in DXFContents

            Dim ENTITIESIND As Integer = 0 'index of ENTITIES line in DXFContents

            'Properly places text next to 2D entities as well as maintaining X and Y Min Max values for the entire file

            'read in DXF content
            Dim DXFContents As List(Of String) = ReadInDXF(DXFFile & ".dxf", NewTextHandSeed, LimMinX, LimMaxX, LimMinY, LimMaxY,
                                                   EntLimMinX, EntLimMaxX, EntLimMinY, EntLimMaxY, AddTextSucceeded,
                                                   HandSeedIndex, ENTITIESIND)


            'Get Text height for variable text height
            Dim DXFTextHeight As Integer = 0
            Dim DXFLineSpacing As Integer = 1 'spacing between text lines

            If DXFTextSizeIsFixed = True Then
                ' Must parse as a whole number; otherwise the Catch reports failure before the
                ' file is touched.
                DXFTextHeight = CInt(DXFTextSizeFixed)
            Else
                Dim DXFBulkSMDLength As Double = Math.Sqrt((EntLimMaxX - EntLimMinX) ^ 2 + (EntLimMaxY - EntLimMinY) ^ 2)
                Dim PercentToFont As Double = GetDecimalFromStringFraction(DXFTextSizeScaled)
                ' Height is the box diagonal times the chosen fraction, rounded up. A 300 by 400
                ' box gives a diagonal of 500, and "1/50" then gives 10.
                DXFTextHeight = Math.Ceiling(DXFBulkSMDLength * PercentToFont)
            End If

            'get actual height of text based on existing lines to add and spacing
            Dim NewDXFTextHeight As Integer = (DXFTextHeight * DXFLineQTY) + DXFLineSpacing * (DXFLineQTY - 1)

            'add text
            Dim TextX As Double = 0
            Dim TextY As Double = 0

            ' Any other location leaves the text at 0, 0.
            Select Case DXFTextLocation
                Case "Centre"
                    TextX = (EntLimMinX + EntLimMaxX) / 2
                    ' No alignment codes are written, so each insertion point is the left end of
                    ' the text baseline. The first baseline sits one text height below the top of
                    ' the block, which centres the block vertically. Centre Y 0, height 10 and 3
                    ' lines (block 32) give a first baseline of 6 and a last of -16.
                    TextY = (EntLimMinY + EntLimMaxY) / 2 + (NewDXFTextHeight / 2) - DXFTextHeight
                Case "Top Left"
                    TextX = EntLimMinX
                    ' The last line's baseline ends 2 above the top edge. Height 10 and 3 lines
                    ' (block 32) give baselines at max Y + 24, + 13 and + 2.
                    TextY = EntLimMaxY + NewDXFTextHeight - DXFTextHeight + 2
                Case "Top Right"
                    ' The right edge is where the text starts, not where it ends, since no
                    ' alignment is written.
                    TextX = EntLimMaxX
                    TextY = EntLimMaxY + NewDXFTextHeight - DXFTextHeight + 2
                Case "Bottom Left"
                    TextX = EntLimMinX
                    ' The first baseline is one text height plus 2 below the bottom edge, and
                    ' later lines go further down.
                    TextY = EntLimMinY - DXFTextHeight - 2
                Case "Bottom Right"
                    TextX = EntLimMaxX
                    TextY = EntLimMinY - DXFTextHeight - 2
            End Select

            'Remove the last three lines in DXF ("ENDSEC", "  0" and "EOF"); they are added back after writing
            DXFContents.RemoveRange(DXFContents.Count - 3, 3)

            'Write lines to DXF file
            Dim CurrentTextLine = ""
            ' Pieces without the separator are joined into one text line. A piece that contains
            ' the separator counts wholly as a break, and its other characters are not written. A
            ' break with nothing collected shows the message instead.
            For Each line In ListDXFText
                If line.Contains(DXFNewLineEntry) = False Then
                    CurrentTextLine += line
                ElseIf (line.Contains(DXFNewLineEntry) = True) AndAlso (CurrentTextLine <> "") Then
                    If DXFVersion = "2000" Then
                        ' ENTITIESIND is passed ByRef and moved past each inserted block.
                        If WriteLinesToDXF2000(CurrentTextLine, DXFTextHeight, TextY, TextX, NewTextHandSeed, DXFContents, ENTITIESIND) = False Then AddTextSucceeded = False
                    ElseIf DXFVersion = "R12" Then
                        If WriteLinesToDXFR12(CurrentTextLine, DXFTextHeight, TextY, TextX, NewTextHandSeed, DXFContents) = False Then AddTextSucceeded = False
                    Else
                        ' No text is written for this line, but TextY and the seed still advance
                        ' below.
                        MsgBox("Unexpected requested DXF version. Only R12 and 2000 DXF formats are currently supported. Please contact Fenravia.", MsgBoxStyle.OkOnly, "Fenravia")
                    End If


                    ' The next baseline steps down by one height plus the spacing, e.g. 10 + 1 =
                    ' 11.
                    TextY -= (DXFTextHeight + DXFLineSpacing)
                    ' Handles are hex strings; for example "2F" becomes "30". ToString("X") gives
                    ' upper case with no leading zeros.
                    NewTextHandSeed = (Convert.ToInt32(NewTextHandSeed, 16) + 1).ToString("X")
                    CurrentTextLine = ""
                Else
                    MsgBox("Unexpected scenario writing DXF text lines - please contact developer", MsgBoxStyle.OkOnly, "Fenravia")
                End If
            Next

            'check for and write final line if there is still a string remaining after loop
            If CurrentTextLine <> "" Then
                If DXFVersion = "2000" Then
                    If WriteLinesToDXF2000(CurrentTextLine, DXFTextHeight, TextY, TextX, NewTextHandSeed, DXFContents, ENTITIESIND) = False Then AddTextSucceeded = False
                ElseIf DXFVersion = "R12" Then
                    If WriteLinesToDXFR12(CurrentTextLine, DXFTextHeight, TextY, TextX, NewTextHandSeed, DXFContents) = False Then AddTextSucceeded = False
                End If
            End If

            'Add back end of DXF file
            DXFContents.Add("ENDSEC")
            DXFContents.Add("  0")
            DXFContents.Add("EOF")
            DXFContents.Add(" ")

            'Increment handseed after writing all text (deals with multiple text lines); -1 because DXFLineQTY will be 1 for only one line
            If DXFLineQTY > 1 Then
                ' The loop raised the seed once per flushed line. Here it is raised again by
                ' DXFLineQTY - 1 and written over the header value. With one line, the header
                ' keeps the value raised during reading.
                NewTextHandSeed = (Convert.ToInt32(NewTextHandSeed, 16) + DXFLineQTY - 1).ToString("X")
                DXFContents(HandSeedIndex) = NewTextHandSeed
            End If

            'write new contents to DXF file
            File.Delete(DXFFile & ".dxf")
            ' vbNewLine writes CR LF line ends.
            File.WriteAllText(DXFFile & ".txt", String.Join(vbNewLine, DXFContents.ToArray)) 'written as .txt, then renamed to .dxf

            Dim BasefileName As String = System.IO.Path.ChangeExtension(DXFFile & ".txt", "dxf")
            File.Move(DXFFile & ".txt", BasefileName)

        Catch
            AddTextSucceeded = False
        End Try

    End Sub

#Region "Write to DXF File"

    ''' <summary>
    ''' Inserts one TEXT entity on layer 0 with AcDbEntity and AcDbText subclass markers. XPos and
    ''' YPos are Integer, so Double positions are rounded to whole units when passed in.
    ''' </summary>
    Public Function WriteLinesToDXF2000(WriteString As String, TextHeight As Integer, YPos As Integer, XPos As Integer,
                                    HandSeed As String, ByRef DXFContents As List(Of String), ByRef InsertIndex As Integer) As Boolean


        'at this point we will be writing multiple lines so we want each line on its own line.
        If WriteString.Length > 256 Then
            MsgBox("The DXF text for at least one file is longer than 256 characters. DXF text will not be written. Please change format if desired...", MsgBoxStyle.OkOnly, "Text limit exceeded")
            WriteLinesToDXF2000 = False
        Else
            ' InsertIndex is ByRef and moves on with every insert, so the next call places its
            ' block after this one and the lines keep their order. The block starts at the entity
            ' name and ends with "  0" because it goes in just after an existing "  0".
            DXFContents.Insert(InsertIndex, "TEXT") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "  5") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, HandSeed) : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "330") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "70") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "100") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "AcDbEntity") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "  8") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "0") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "100") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "AcDbText") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, " 10") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, XPos) : InsertIndex += 1
            DXFContents.Insert(InsertIndex, " 20") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, YPos) : InsertIndex += 1
            DXFContents.Insert(InsertIndex, " 30") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "0.0") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, " 40") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, TextHeight) : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "  1") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, WriteString) : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "100") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "AcDbText") : InsertIndex += 1
            DXFContents.Insert(InsertIndex, "  0") : InsertIndex += 1

            WriteLinesToDXF2000 = True
        End If


    End Function

    ''' <summary>
    ''' Writes an R12 TEXT entity, appended to the list rather than inserted.
    ''' </summary>
    Public Function WriteLinesToDXFR12(WriteString As String, TextHeight As Integer, YPos As Integer, XPos As Integer,
                                    HandSeed As String, ByRef DXFContents As List(Of String)) As Boolean

        'at this point we will be writing multiple lines so we want each line on its own line.
        If WriteString.Length > 256 Then
            MsgBox("The DXF text for at least one file is longer than 256 characters. DXF text will not be written. Please change format if desired...", MsgBoxStyle.OkOnly, "Text limit exceeded")
            WriteLinesToDXFR12 = False
        Else
            ' Appended at the end, after the "  0" that came before the removed ENDSEC. The
            ' closing "  0" then introduces the ENDSEC that AddText adds back. R12 has no 100
            ' subclass markers.
            DXFContents.Add("TEXT")
            DXFContents.Add("  5")
            DXFContents.Add(HandSeed)
            DXFContents.Add("  8")
            DXFContents.Add("0")
            DXFContents.Add(" 10")
            DXFContents.Add(XPos)
            DXFContents.Add(" 20")
            DXFContents.Add(YPos)
            DXFContents.Add(" 30")
            DXFContents.Add("0.0")
            DXFContents.Add(" 40")
            DXFContents.Add(TextHeight)
            DXFContents.Add("  1")
            DXFContents.Add(WriteString)
            DXFContents.Add("  0")

            WriteLinesToDXFR12 = True
        End If


    End Function
#End Region

#Region "Shared Functions"

    ''' <summary>
    ''' Maps the fixed scale strings to multipliers; "1/3" gives 0.33333 rather than 1/3. Any other
    ''' string shows a message and gives 0.5.
    ''' </summary>
    Public Function GetDecimalFromStringFraction(InputFraction As String) As Double

        Select Case InputFraction
            Case "1"
                GetDecimalFromStringFraction = 1
            Case "1/2"
                GetDecimalFromStringFraction = 1 / 2
            Case "1/3"
                GetDecimalFromStringFraction = 0.33333
            Case "1/4"
                GetDecimalFromStringFraction = 1 / 4
            Case "1/8"
                GetDecimalFromStringFraction = 1 / 8
            Case "1/10"
                GetDecimalFromStringFraction = 1 / 10
            Case "1/15"
                GetDecimalFromStringFraction = 1 / 15
            Case "1/20"
                GetDecimalFromStringFraction = 1 / 20
            Case "1/30"
                GetDecimalFromStringFraction = 1 / 30
            Case "1/40"
                GetDecimalFromStringFraction = 1 / 40
            Case "1/50"
                GetDecimalFromStringFraction = 1 / 50
            Case "1/100"
                GetDecimalFromStringFraction = 1 / 100
            Case "1/200"
                GetDecimalFromStringFraction = 1 / 200
            Case Else
                'defaults to half scale
                MsgBox("Unexpected scale value found!", MsgBoxStyle.OkOnly, "Error")
                GetDecimalFromStringFraction = 1 / 2
        End Select

    End Function

    ''' <summary>
    ''' Reads in dxf files and returns a string list of all file contents.
    ''' Currently, it only gets max/min for entire file in first section
    ''' Entity limits being evaluated are Line, Polyline, Circle, Arc
    ''' </summary>
    ''' <param name="DXFFile">Filepath for dxf file</param>
    ''' <param name="NewTextHandSeed">New handseed for added text entities</param>
    ''' <param name="LimMinX">Minimum X coordinate from limits in dxf</param>
    ''' <param name="LimMaxX">Maximum X coordinate from limits in dxf</param>
    ''' <param name="LimMinY">Minimum Y coordinate from limits in dxf</param>
    ''' <param name="LimMaxY">Maximum Y coordinate from limits in dxf</param>
    ''' <param name="EntLimMinX">Minimum X coordinate from entities</param>
    ''' <param name="EntLimMaxX">Maximum X coordinate from entities</param>
    ''' <param name="EntLimMinY">Minimum Y coordinate from entities</param>
    ''' <param name="EntLimMaxY">Maximum Y coordinate from entities</param>
    ''' <param name="AddTextSucceeded">T/F value, passed and returned </param>
    ''' <param name="HandSeedIndex">Index of value for NewTextHandSeed in DXFContents</param>
    ''' <param name="ENTITIESIND">Index of value for ENTITIES line in DXFContenst</param>
    ''' <returns>All lines of the dxf file</returns>
    Private Function ReadInDXF(DXFFile As String, ByRef NewTextHandSeed As String, ByRef LimMinX As Double,
                               ByRef LimMaxX As Double, ByRef LimMinY As Double, ByRef LimMaxY As Double,
                               ByRef EntLimMinX As Double, ByRef EntLimMaxX As Double,
                               ByRef EntLimMinY As Double, ByRef EntLimMaxY As Double,
                               ByRef AddTextSucceeded As Boolean,
                               ByRef HandSeedIndex As Integer, ByRef ENTITIESIND As Integer) As List(Of String)

        'performance note: reading each line individually saves more than .5seconds (if using large DXF) versus reading all lines and then searching the list.
        'this noticeable performance is due to BIG DXF files

        'init
        Dim NextIsHandSeed = False
        ' Each Last* counter counts the lines read since its header variable name was seen.
        Dim LastWasHandSeed = 0

        Dim NextIsExtMin = False
        Dim LastWasExtMin = 0

        Dim NextIsExtMax = False
        Dim LastWasExtMax = 0

        Dim HeaderExtMinZeroIsFound = False
        Dim HeaderExtMaxZeroIsFound = False

        Dim EntitiesLineFound = False
        ' Once the ENDSEC after ENTITIES is seen, the rest of the file is only copied.
        Dim EntitiesEndSecNextLine = False

        'Note: Can add entities functions here if you want
        Dim LastEntitySeen As String = "No" 'Current entity list if exact order: Line, Polyline, Circle, Arc
        ' Group codes read for the current entity. A CIRCLE is complete at 3, an ARC at 5 and a
        ' vertex at 3.
        Dim LastEntityCount = 0

        'These are values needed to decipher entities
        Dim X1 = 0.0
        Dim Y1 = 0.0
        Dim CirRad = 0.0

        Dim ArcCenX = 0.0
        Dim ArcCenY = 0.0
        Dim ArcRad = 0.0
        Dim ArcStartAng = 0.0
        Dim ArcEndAng = 0.0

        'store all file lines
        Dim DXFContents As New List(Of String)

        'store all polyline data in a dictionary
        Dim DictVertex As New Dictionary(Of Integer, List(Of Object))
        ' Vertex number within the current polyline, counted from 1 and reset after each SEQEND.
        Dim i = 0

        ' The file's numbers always use a dot as decimal separator.
        Dim PrevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        Try
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
            'set up stores
            Dim outputLineText As New System.Text.StringBuilder

            'set up output for appending values for import and export
            Dim ImportedDXF = New System.IO.StreamReader(DXFFile)
            ' Using disposes the reader after the loop or on an exception.
            Using ImportedDXF
                While ImportedDXF.EndOfStream = False
                    Dim s As String = ImportedDXF.ReadLine

                    'find handseed value for adding new entities
                    'header usually has:
                    '$HANDSEED ""
                    ' XXXXX

                    'extmin and extmax usually has:
                    '$EXTMIN""
                    ' 10
                    '-IntValue-
                    ' 20
                    '-IntValue-
                    ' 30
                    '-IntValue-


                    'entities search for ENTITIES then lines until ENDSEC
                    'typical entities pattern is:
                    '
                    '  0
                    'LINE
                    ' 10
                    '-IntValue-
                    ' 20
                    '-IntValue-
                    ' 11
                    '-IntValue-
                    ' 21
                    '-IntValue-

                    'search for ENTITIES line
                    If EntitiesLineFound = False Then

                        ' Only lines before the first ENTITIES are searched for header values.
                        If s = "ENTITIES" Then
                            ' The TEXT blocks go in two lines after ENTITIES: past its "  0" group
                            ' code and before the first entity's type name. Each block then ends
                            ' with its own "  0", so that name is still introduced by a group code
                            ' 0.
                            ENTITIESIND = DXFContents.Count + 2
                            EntitiesLineFound = True
                            DXFContents.Add(s)
                            Continue While
                        End If

                        'if last value was the value that said the next value is handseed data
                        'as soon as current iteration as well, then stop search
                        If NextIsHandSeed = True Then
                            ' The first line after $HANDSEED is its group code and is skipped; the
                            ' line after that is the hex value.
                            If LastWasHandSeed = 1 Then
                                'if current value is handseed value then save to the new handseed structure for adding text
                                NewTextHandSeed = s
                                NextIsHandSeed = False 'ends search
                                ' The header value is rewritten one above the value taken, so the
                                ' first new TEXT uses the old seed and the file's next free handle
                                ' is past it. HandSeedIndex is the slot this raised value will
                                ' take at the Add at the end of the loop.
                                s = (Convert.ToInt32(s, 16) + 1).ToString("X")
                                HandSeedIndex = DXFContents.Count
                            Else
                                LastWasHandSeed = 1
                            End If
                        End If

                        ' Only the first $EXTMIN and $EXTMAX are taken, expected in the header.
                        If HeaderExtMinZeroIsFound = False Then
                            'if last value was the value that said the next two values are ext min data
                            'as soon as current iteration's values as well, then stop search
                            If NextIsExtMin = True Then
                                ' Counting lines after $EXTMIN: 1 is the X value after " 10" and 3
                                ' is the Y value after " 20"; the Z pair is not read.
                                If LastWasExtMin = 1 Then
                                    LimMinX = s
                                    LastWasExtMin += 1
                                ElseIf LastWasExtMin = 3 Then
                                    LimMinY = s
                                    HeaderExtMinZeroIsFound = True
                                Else
                                    LastWasExtMin += 1
                                End If
                            End If
                        End If


                        If HeaderExtMaxZeroIsFound = False Then
                            'if last value was the value that said the next two values are ext max data
                            'as soon as current iteration's values as well, then stop search
                            If NextIsExtMax = True Then
                                If LastWasExtMax = 1 Then
                                    LimMaxX = s
                                    LastWasExtMax += 1
                                ElseIf LastWasExtMax = 3 Then
                                    LimMaxY = s
                                    HeaderExtMaxZeroIsFound = True
                                Else
                                    LastWasExtMax += 1
                                End If
                            End If
                        End If

                        'begin search by looking for specific values that will imply that the next value is the 
                        'handseed data
                        If NewTextHandSeed = "" Then
                            If s = "$HANDSEED" Then
                                NextIsHandSeed = True
                            End If
                        End If

                        'The first instance of EXTMIN and EXTMAX is expected to be in the header section of a dxf
                        'This represents the entire file
                        If HeaderExtMinZeroIsFound = False Then
                            If s = "$EXTMIN" Then
                                NextIsExtMin = True
                            End If
                        End If
                        If HeaderExtMaxZeroIsFound = False Then
                            If s = "$EXTMAX" Then
                                NextIsExtMax = True
                            End If
                        End If


                    Else 'Cycle through entities after ENTITIES line


                        If EntitiesEndSecNextLine = False Then
                            If s = "ENDSEC" Then
                                EntitiesEndSecNextLine = True
                                DXFContents.Add(s)
                                Continue While
                            Else
                                ' Group codes are compared with their leading spaces, as padded to
                                ' three characters in the file, so " 10" does not match "10".
                                Select Case LastEntitySeen
                                    Case "LINE"
                                        Select Case s
                                            Case " 10", " 11"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                If CDbl(s) > EntLimMaxX Then
                                                    EntLimMaxX = CDbl(s)
                                                End If
                                                If CDbl(s) < EntLimMinX Then
                                                    EntLimMinX = CDbl(s)
                                                End If
                                            Case " 20", " 21"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                If CDbl(s) > EntLimMaxY Then
                                                    EntLimMaxY = CDbl(s)
                                                End If
                                                If CDbl(s) < EntLimMinY Then
                                                    EntLimMinY = CDbl(s)
                                                End If

                                            ' Group code 0 starts the next entity. With
                                            ' LastEntitySeen reset, its type name on the next line
                                            ' is classified by Case Else.
                                            Case "  0"
                                                LastEntitySeen = "No"
                                                LastEntityCount = 0
                                        End Select

                                    Case "POLYLINE"
                                        'assume that later we will create a list of every vertex.
                                        '0
                                        'POLYLINE
                                        ' 10
                                        ' 20
                                        ' 42
                                        '0
                                        'VERTEX
                                        ' 10
                                        ' 20
                                        ' 42
                                        '0
                                        'VERTEX
                                        ' 10
                                        ' 20
                                        ' 42
                                        '... x number vertex
                                        '0
                                        'SEQEND

                                        DictVertex.Clear()

                                        ' This loop reads the whole polyline up to SEQEND itself,
                                        ' so its VERTEX entities never reach the outer loop. The
                                        ' SEQEND line is stored by the Add at the end of the outer
                                        ' loop.
                                        While s <> "SEQEND"
                                            If s = "VERTEX" Then
                                                i += 1
                                                Dim ListStoreDBL = New List(Of Object)
                                                ' A vertex ends at its next group code 0, or after
                                                ' three of " 10", " 20" and " 42".
                                                While s <> "  0" AndAlso LastEntityCount <> 3
                                                    StoreValAndNext(DXFContents, ImportedDXF, s)
                                                    'Get vertices and adjust entity limits
                                                    'Note: not taking into consideration angle to get
                                                    'a more accurate limit
                                                    Select Case s
                                                        ' nnn
                                                        ' On subsequent lines, vertex line number
                                                        ' 10, 20, and 30 (if present) go X, Y, and Z values
                                                        ' 42 goes Bulge and may or may not be present

                                                        'X coords
                                                        Case " 10"
                                                            LastEntityCount += 1
                                                            StoreValAndNext(DXFContents, ImportedDXF, s)
                                                            ListStoreDBL.Add(s)

                                                            If CDbl(s) > EntLimMaxX Then
                                                                EntLimMaxX = CDbl(s)
                                                            End If
                                                            If CDbl(s) < EntLimMinX Then
                                                                EntLimMinX = CDbl(s)
                                                            End If

                                                            'Y coords
                                                        Case " 20"
                                                            LastEntityCount += 1
                                                            StoreValAndNext(DXFContents, ImportedDXF, s)
                                                            ListStoreDBL.Add(s)

                                                            If CDbl(s) > EntLimMaxY Then
                                                                EntLimMaxY = CDbl(s)
                                                            End If
                                                            If CDbl(s) < EntLimMinY Then
                                                                EntLimMinY = CDbl(s)
                                                            End If

                                                        Case " 42"
                                                            LastEntityCount += 1
                                                            StoreValAndNext(DXFContents, ImportedDXF, s)
                                                            ListStoreDBL.Add(s)
                                                            'place possible holder for bulge in stored list; remove if not (possibility not documented)


                                                    End Select
                                                End While

                                                DictVertex.Add(i, ListStoreDBL)
                                                LastEntityCount = 0

                                            End If
                                            'Store everything inside the polyline structure
                                            StoreValAndNext(DXFContents, ImportedDXF, s)
                                        End While

                                        'Complex polyline check for arc segments; read every arc segment
                                        'get the radius and relevant min/max
                                        'then convert to bulge
                                        'then calculate in a later function during writing text
                                        'untested for 3 vertex
                                        For v = 1 To i - 1
                                            ' Only vertices with a bulge hold three values. The
                                            ' bulge shapes the segment from vertex v to vertex v +
                                            ' 1, so v stops one short of the last vertex.
                                            If DictVertex(v).Count = 3 AndAlso Math.Round(CDec(CDbl(DictVertex(v)(2))), 4, MidpointRounding.ToEven) <> 0 Then
                                                Dim ArcDataFromBulge As List(Of Object) = GetArcDataFromBulge(
                                                    {CDbl(DictVertex(v)(0)), CDbl(DictVertex(v)(1))},
                                                    {CDbl(DictVertex(v + 1)(0)), CDbl(DictVertex(v + 1)(1))},
                                                    CDbl(DictVertex(v)(2)))
                                                Dim ArcXCoords = New List(Of Double)
                                                Dim ArcYCoords = New List(Of Double)
                                                'get list of arc coordinates and use to set limits
                                                GetListOfArcCoords(ArcDataFromBulge(0)(0), ArcDataFromBulge(0)(1),
                                                                   ArcDataFromBulge(2), ArcDataFromBulge(3),
                                                                   ArcDataFromBulge(1), ArcXCoords,
                                                                   ArcYCoords)
                                                SetLimitsFromArcCoords(ArcXCoords, ArcYCoords, EntLimMinX, EntLimMinY, EntLimMaxX, EntLimMaxY)
                                            End If
                                        Next
                                        LastEntitySeen = "No"
                                        LastEntityCount = 0
                                        i = 0

                                    Case "CIRCLE"
                                        Select Case s
                                            Case " 10"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                X1 = CDbl(s)
                                            Case " 20"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                Y1 = CDbl(s)
                                            Case " 40"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                CirRad = CDbl(s)
                                        End Select

                                        'if all data is read in, convert to points and evaluate
                                        '0
                                        'CIRCLE
                                        ' 10
                                        ' 20
                                        ' 40
                                        If LastEntityCount = 3 Then
                                            ' Circle extent is exact: the centre plus or minus the
                                            ' radius on each axis.
                                            If X1 + CirRad > EntLimMaxX Then EntLimMaxX = X1 + CirRad
                                            If X1 - CirRad < EntLimMinX Then EntLimMinX = X1 - CirRad
                                            If Y1 + CirRad > EntLimMaxY Then EntLimMaxY = Y1 + CirRad
                                            If Y1 - CirRad < EntLimMinY Then EntLimMinY = Y1 - CirRad

                                            'reset variables for new entity
                                            LastEntitySeen = "No"
                                            LastEntityCount = 0
                                            X1 = 0
                                            Y1 = 0
                                            CirRad = 0
                                        End If

                                    Case "ARC"
                                        Select Case s
                                            Case " 10"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                ArcCenX = CDbl(s)
                                            Case " 20"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                ArcCenY = CDbl(s)
                                            Case " 40"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                ArcRad = CDbl(s)
                                            Case " 50"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                ArcStartAng = CDbl(s)
                                            Case " 51"
                                                LastEntityCount += 1
                                                StoreValAndNext(DXFContents, ImportedDXF, s)
                                                ArcEndAng = CDbl(s)

                                        End Select

                                        'if all data read in, calculate entity limits
                                        '0
                                        'ARC
                                        ' 10
                                        ' 20
                                        ' 40
                                        ' 50
                                        ' 51
                                        If LastEntityCount = 5 Then
                                            Dim ListOfArcXCoords = New List(Of Double)
                                            Dim ListOfArcYCoords = New List(Of Double)
                                            GetListOfArcCoords(ArcCenX, ArcCenY, ArcStartAng,
                                                                       ArcEndAng, ArcRad, ListOfArcXCoords,
                                                                       ListOfArcYCoords)
                                            'set limits From arc coords
                                            SetLimitsFromArcCoords(ListOfArcXCoords, ListOfArcYCoords, EntLimMinX, EntLimMinY, EntLimMaxX, EntLimMaxY)


                                            'reset variables for new entity
                                            LastEntitySeen = "No"
                                            LastEntityCount = 0
                                            ArcCenX = 0
                                            ArcCenY = 0
                                            ArcRad = 0
                                            ArcStartAng = 0
                                            ArcEndAng = 0
                                        End If

                                    ' Entity types other than these four set "No", so their
                                    ' coordinates never move the limits.
                                    Case Else
                                        'This catches the line that lists the entity type that is being read
                                        'Only catches entities if set to raise here
                                        Select Case s

                                            Case "LINE"
                                                LastEntitySeen = s
                                            Case "POLYLINE"
                                                LastEntitySeen = s
                                            Case "CIRCLE"
                                                LastEntitySeen = s
                                            Case "ARC"
                                                LastEntitySeen = s
                                            Case Else
                                                LastEntitySeen = "No"
                                        End Select

                                End Select


                            End If
                        End If


                    End If

                    ' Every line read is stored exactly once. Group codes taken by StoreValAndNext
                    ' are stored there, and the value left in s is stored here, so the output
                    ' keeps the original line order.
                    DXFContents.Add(s)
                End While

            End Using

        Catch
            ' The read is abandoned and the error is passed to the caller.
            AddTextSucceeded = False
            Throw
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = PrevCulture
        End Try

        Return DXFContents

    End Function

    ''' <summary>
    ''' Limits only widen; empty lists leave them unchanged.
    ''' </summary>
    Public Sub SetLimitsFromArcCoords(ListXCoords As List(Of Double), ListYCoords As List(Of Double),
                                       ByRef EntLimMinX As Double, ByRef EntLimMinY As Double,
                                       ByRef EntLimMaxX As Double, ByRef EntLimMaxY As Double)

        'intialize arccoord
        Dim checkCoord As Double = 0.0

        'loop through all points, change limits if limits are beyond
        For Each checkCoord In ListXCoords
            If checkCoord > EntLimMaxX Then EntLimMaxX = checkCoord
            If checkCoord < EntLimMinX Then EntLimMinX = checkCoord
        Next
        For Each checkCoord In ListYCoords
            If checkCoord > EntLimMaxY Then EntLimMaxY = checkCoord
            If checkCoord < EntLimMinY Then EntLimMinY = checkCoord
        Next

    End Sub

    Public Sub GetListOfArcCoords(ArcCenX As Double, ArcCenY As Double, ArcStartAng As Double, ArcEndAng As Double,
                                  ArcRadius As Double, ByRef ListXCoords As List(Of Double), ByRef ListYCoords As List(Of Double))

        'initialize 
        Dim AngToTest As Double = ArcStartAng
        Dim AngSpan As Double = 0.0

        'if the start angles is larger than end angle, then add 360 degrees
        If ArcEndAng < ArcStartAng Then
            AngSpan = 360 - (ArcStartAng - ArcEndAng)
        Else
            AngSpan = ArcEndAng - ArcStartAng
        End If

        'get starting arc coordinate
        GetDXFArcPoint(ArcCenX, ArcCenY, AngToTest, ArcRadius, ListXCoords, ListYCoords)
        'get middle portion of arc, this can be set higher for more accuracy on arc
        Dim ArcSegmentQty = 20
        Dim ArcSegment As Double = AngSpan / ArcSegmentQty
        For AngInc = 1 To ArcSegmentQty - 1
            AngToTest = AngToTest + ArcSegment
            GetDXFArcPoint(ArcCenX, ArcCenY, AngToTest, ArcRadius, ListXCoords, ListYCoords)
        Next
        'get ending arc coordinate
        GetDXFArcPoint(ArcCenX, ArcCenY, ArcEndAng, ArcRadius, ListXCoords, ListYCoords)

    End Sub

    ''' <summary>
    ''' Turns a polyline bulge between P1 and P2 into a centre, a radius, and start and end angles
    ''' in degrees.
    ''' </summary>
    Public Function GetArcDataFromBulge(P1() As Double, P2() As Double, Bulge As Double) As List(Of Object)

        Dim BulgeDec As Decimal = Bulge
        ' Rounded to 4 places so values close to plus or minus 1 take the half circle branch; for
        ' example 0.99999 becomes 1.
        BulgeDec = Math.Round(BulgeDec, 4, MidpointRounding.ToEven)
        'based on http://www.afralisp.net/archive/lisp/Bulges1.htm
        Dim CenP() As Double
        Dim ArcData As New List(Of Object)
        Dim DeltaX = Math.Abs(P2(0) - P1(0))
        Dim DeltaY = Math.Abs(P2(1) - P1(1))
        Dim Chord As Double = Math.Sqrt(DeltaX * DeltaX + DeltaY * DeltaY)
        ' Sagitta, the arc's height above the chord midpoint; its sign follows the bulge.
        Dim SagArc As Double = Chord / 2 * BulgeDec 'KJ

        ' Radius from half chord c and sagitta h is (c² + h²) / 2h. Chord 10 and bulge 0.5 give h
        ' = 2.5 and radius 6.25.
        Dim ArcRadius As Double = Math.Abs((((Chord / 2) ^ 2) + (SagArc ^ 2)) / (2 * SagArc))

        Dim midX As Double = ((P1(0) + P2(0)) / 2)
        Dim midY As Double = ((P1(1) + P2(1)) / 2)


        Dim VectX As Double
        Dim VectY As Double

        Dim CenX As Double
        Dim CenY As Double

        If BulgeDec <> 1 AndAlso BulgeDec <> -1 Then
            Dim VectABC() As Double = {(P2(0) - P1(0)) / Chord, (P2(1) - P1(1)) / Chord}
            ' Distance from the chord midpoint to the centre. Radius 6.25 and chord 10 give 3.75,
            ' and 6.25 - 3.75 gives back the sagitta 2.5.
            Dim CircleV As Double = Math.Sqrt(ArcRadius ^ 2 - Chord ^ 2 / 4)

            Dim lDirection As Integer = 1
            ' A positive bulge runs counterclockwise. Counterclockwise arcs under 180 degrees
            ' (bulge magnitude under 1) have their centre to the left of P1 to P2, and larger ones
            ' to the right; clockwise flips both. The ranges share end points and the first match
            ' wins, so 0 gives -1; beyond 999 either way the default 1 stays.
            Select Case BulgeDec
                Case -999 To -1
                    lDirection = 1
                Case -1 To 0
                    lDirection = -1
                Case 0 To 1
                    lDirection = 1
                Case 1 To 999
                    lDirection = -1
            End Select

            VectY = lDirection * CircleV * VectABC(1)
            VectX = lDirection * CircleV * VectABC(0)

            ' (-VectY, VectX) is the chord direction turned 90 degrees counterclockwise, towards
            ' the left side.
            CenX = midX - VectY
            CenY = midY + VectX
            CenP = {CenX, CenY}
        Else
            'half circle, centre is the chord midpoint
            CenX = midX
            CenY = midY
            CenP = {CenX, CenY}
        End If

        ArcData.Add(CenP)
        ArcData.Add(ArcRadius)
        'negative bulge runs clockwise, so swap start and end angles
        If BulgeDec < 0 Then
            ArcData.Add(GetAngleBetweenTwoPoints(CenX, CenY, P2(0), P2(1)))
            ArcData.Add(GetAngleBetweenTwoPoints(CenX, CenY, P1(0), P1(1)))
        Else
            ArcData.Add(GetAngleBetweenTwoPoints(CenX, CenY, P1(0), P1(1)))
            ArcData.Add(GetAngleBetweenTwoPoints(CenX, CenY, P2(0), P2(1)))
        End If

        Return ArcData

    End Function

    Public Function GetAngleBetweenTwoPoints(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) As Double

        'initialize
        Dim dY As Single = Y2 - Y1
        Dim dX As Single = X2 - X1

        'convert from radians to degrees
        Dim theta As Double = Math.Atan2(dY, dX) 'Radians!!

        Dim ThetaD As Double = theta * 180 / Math.PI

        'account for negative angles
        If ThetaD < 0 Then
            ThetaD = 360 - Math.Abs(ThetaD)
        End If
        Return ThetaD

    End Function

    ''' <summary>
    ''' Function to get the exact place of a point on an arc 
    ''' </summary>
    ''' <param name="CentreX"></param>
    ''' <param name="CentreY"></param>
    ''' <param name="Angle"></param>
    ''' <param name="Rad"></param>
    Public Sub GetDXFArcPoint(CentreX As Double, CentreY As Double, Angle As Double, Rad As Double, ByRef ListXCoords As List(Of Double), ByRef ListYCoords As List(Of Double)) 'Angle in degrees

        Dim AngleToRadians As Double = Angle / (180 / Math.PI) 'equal to angle / 57.29.....
        Dim CosAngle As Double = Math.Cos(AngleToRadians)
        Dim SinAngle As Double = Math.Sin(AngleToRadians)
        ' Angle 0 is +X and angles grow counterclockwise; 90 gives (CentreX, CentreY + Rad).
        Dim TempX As Double = CentreX + (Rad * CosAngle)
        Dim TempY As Double = CentreY + (Rad * SinAngle)


        ListXCoords.Add(TempX)
        ListYCoords.Add(TempY)


    End Sub

    ''' <summary>
    ''' Stores the current line, then reads the next one into s, which the caller sees because s is
    ''' ByRef. At end of stream ReadLine returns Nothing.
    ''' </summary>
    Public Sub StoreValAndNext(ByRef ListText As List(Of String), ByRef sr As System.IO.StreamReader, ByRef s As String)
        ListText.Add(s)
        s = sr.ReadLine
    End Sub

#End Region

End Module
