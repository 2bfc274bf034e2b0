' Downloads the tournament, pin-location and live shot feeds as JSON into the temp folder, each
' request carrying the bearer token that Timer2 renews, and converts them into round-numbered CSV
' files. The steps run in order: token, tournament feed, players and pairings extraction, then
' setting txtRound, which loads the players CSV into gridPlayersOfInterest and _sPlayerList.
' Timer1, or a link, then fetches shots. ReadShotLinkJSON merges them into gridRAW, using the
' interest ticks, the ignore list and isNewShot, and rewrites the shot CSV. Settings and ticks are
' saved on close and restored on load, and every player ID from any feed passes through mkPlayerID
' so that IDs from different sources compare equal.
Imports syveLor.pelritoUtils
Imports System.Xml
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports Newtonsoft


''' <summary>
''' Main window. Fetches feeds into the temp folder, turns them into CSV files in the FastMap
''' folder, and keeps gridRAW as the running list of shots. The selected rows of gridRAW are what
''' the shot CSV contains.
''' </summary>
Public Class Form1


    Dim _sRoundXML As String = ""
    ''' <summary>
    ''' Path of the tournament feed file in the temp folder, set in Form1_Load. LinkRefreshTee
    ''' writes JSON into it despite the .xml name, and the players and pairings links read it back.
    ''' </summary>
    Dim _sSyndXML As String = ""
    ''' <summary>
    ''' Seconds left before Timer1 fetches shots. StartCountDown resets it from txtRefreshRate with
    ''' a floor of 2.
    ''' </summary>
    Dim _iCountDown As Integer = 30
    ''' <summary>
    ''' Every line of the current round's players CSV, header included, as loaded by LoadPlayerList.
    ''' FindPlayername scans it to put names on shots, and it is cleared whenever txtRound changes.
    ''' </summary>
    Dim _sPlayerList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Message ID that Messageupdated looks for near the top of a feed file. lnkProcess resets it
    ''' to empty.
    ''' </summary>
    Dim _sLoadedMsg As String
    Dim _iLoadedInx As Integer
    ''' <summary>
    ''' Time of the last successful token request. It starts far in the past so that the first
    ''' Timer2 tick finds it more than 30 minutes old and fetches a token.
    ''' </summary>
    Dim _dtTokenAge As Date = #1970-01-01#

    ''' <summary>
    ''' Folds a raw player number by subtracting 10000 until it is at most 32000. Traced on the
    ''' values noted below, 21321, 22321 and 31321 come back unchanged, while 33321 becomes 23321.
    ''' IDs from the XML and JSON readers and from the shot feed all pass through here, so grid IDs
    ''' and shot IDs compare as equal strings.
    ''' </summary>
    Private Function mkPlayerID(ByVal sRawID As String) As String
        Dim iID As Integer
        iID = ToInt(sRawID)
        '21321
        '22321
        '31321
        '33321
        Do While iID > 32000
            iID = iID - 10000
        Loop
        Return iID.ToString
    End Function

    ''' <summary>
    ''' Reads the locations JSON and writes two CSV files, tees and pins, holding only the holes of
    ''' the required round and course. Each tournament's rounds, each round's courses and each
    ''' course's holes are walked in full, and rows are collected only on a match. Both files are
    ''' then written and opened for viewing.
    ''' </summary>
    Private Function ExtractTeesnPinsJSON(ByVal sJSONFile As String, ByVal sRequiredRound As String, ByVal sRequiredCourse As String, ByVal bTees As Boolean, ByVal sCSVTeeFile As String,
        ByVal sCSVPinFile As String) As Boolean

        ' A missing locations file returns False before anything is touched, so the status label
        ' keeps its old text.
        If File.Exists(sJSONFile) = False Then
            ExtractTeesnPinsJSON = False
            Exit Function
        End If

        Dim jsonAsText As String = File.ReadAllText(sJSONFile)
        Dim tourneys As JArray
        Try
            ' Text that is not a JSON array, such as a single object or broken syntax, throws here
            ' and the function returns False.
            tourneys = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JArray)(jsonAsText)
        Catch ex As Exception
            ExtractTeesnPinsJSON = False
            Exit Function
        End Try

        '[
        '{
        '"event_id":"TOC-1265",
        '"event_year":"2021",
        '"tournament_id":"1",
        '"name":"The Medalist",
        '"short_name":"Medalist,The",
        '"fromDate":"2021-01-26",
        '"toDate":"2021-01-31",
        '"rounds":[
        '  { "courses":[
        '	  {
        '	   "course_name":"Classic",
        '	   "course_number":"4",
        '	   "holes":[
        '		 {"hole_number":"1","tee_x":"0.000000","tee_y":"0.000000","tee_z":"0.000000","pin_x":"98.131030","pin_y":"223.325300","pin_z":"-61.608200"},

        Dim oCSVTees As String = "Hole,TeeX(ShotLink),TeeY(ShotLink)" & Environment.NewLine
        Dim oCSVPins As String = "Hole,PinX(ShotLink),PinY(ShotLink)" & Environment.NewLine
        lblStatus.Text = "Reading Synd XML For Locations"
        lblStatus.Refresh()
        Dim iCount As Integer = 0
        ' Each tournament carries rounds, and each round its round_number and courses.
        For Each tourney As JObject In tourneys
            ' The JObject indexer gives Nothing for an absent key, and the For Each or ToString on
            ' it then throws. Past the parse there is no handler, so a record lacking rounds,
            ' round_number, courses or holes stops the extraction with an exception.
            For Each round As JObject In tourney("rounds")
                Dim sRound As String = round("round_number").ToString()
                Dim courses As JArray = round("courses")
                For Each course As JObject In courses
                    Dim sCourseName As String = course("course_name").ToString()
                    Dim sCourseNum As String = course("course_number").ToString()
                    Dim holes As JArray = course("holes")

                    For Each jsonhole As JObject In holes

                        Dim sHole As String = jsonhole("hole_number").ToString()
                        Dim TeeX As String = jsonhole("tee_x").ToString()
                        Dim TeeY As String = jsonhole("tee_y").ToString()
                        Dim TeeZ As String = jsonhole("tee_z").ToString()
                        Dim PinX As String = jsonhole("pin_x").ToString()
                        Dim PinY As String = jsonhole("pin_y").ToString()
                        Dim PinZ As String = jsonhole("pin_z").ToString()
                        ' Rows carry hole, X, Y and Z. For hole 1 of the sample above, the pin row
                        ' reads 1,98.131030,223.325300,-61.608200.
                        Dim sTee As String = sHole & "," & TeeX & "," & TeeY & "," & TeeZ
                        Dim sPin As String = sHole & "," & PinX & "," & PinY & "," & PinZ
                        Console.WriteLine(sHole)
                        ' Round and course are matched as exact strings, so "1" does not match
                        ' "01". Holes of every other round and course are still read but dropped.
                        If sRound = sRequiredRound And sCourseNum = sRequiredCourse Then
                            oCSVTees = oCSVTees & sTee & Environment.NewLine
                            oCSVPins = oCSVPins & sPin & Environment.NewLine
                            iCount = iCount + 1
                        End If

                    Next
                Next

            Next
        Next
        ' Both files are written only when at least one hole matched. Otherwise any existing Tees
        ' or Pins CSV for the round is left as it was.
        If iCount > 0 Then
            WriteCompleteFile(sCSVPinFile, oCSVPins)
            WriteCompleteFile(sCSVTeeFile, oCSVTees)
            StartNewApp("notepad.exe", sCSVPinFile, False, False, False)
            StartNewApp("notepad.exe", sCSVTeeFile, False, False, False)

        End If

        lblStatus.Text = "Complete (" & iCount.ToString & " total holes)"
        lblStatus.Refresh()

    End Function
    ''' <summary>
    ''' Streams an XML tournament file and writes one CSV of tee or pin positions, chosen by bTees,
    ''' for the required round. State carries across elements: the last Round element's RoundNumber
    ''' applies to every Hole after it, each Hole start tag clears the coordinates, and the
    ''' TeeLocation and PinLocation children fill them in until the Hole end tag writes the row.
    ''' </summary>
    Private Function ExtractTeesnPinsXML(ByVal sXMLFile As String, ByVal sRequiredRound As String, ByVal bTees As Boolean, ByVal sCSV As String) As Boolean
        If File.Exists(sXMLFile) = False Then Return False
        Dim XMLReader As XmlTextReader
        XMLReader = New XmlTextReader(sXMLFile)
        ' With no resolver, DTDs and external entities referenced by the file are not fetched.
        XMLReader.XmlResolver = Nothing
        Dim sHoleNumber As String = ""
        Dim sTeeX As String = ""
        Dim sTeeY As String = ""
        Dim sPinX As String = ""
        Dim sPinY As String = ""
        Dim sRoundNum As String = ""
        Dim sGroupName As String = ""
        Dim sGroupNumber As String = ""

        Dim oCSV As String = "Hole,TeeX(ShotLink),TeeY(ShotLink)" & Environment.NewLine
        If bTees = False Then
            oCSV = "Hole,PinX(ShotLink),PinY(ShotLink)" & Environment.NewLine
        End If
        Dim iGroups As Integer = 0
        lblStatus.Text = "Reading Synd XML For Tees & Pins"
        lblStatus.Refresh()
        Do While (XMLReader.Read())
            Select Case XMLReader.NodeType
                Case XmlNodeType.Element
                    ' The flags are reset for each element, because attribute names such as x and
                    ' y mean tee or pin depending on which element carries them.
                    Dim isHole As Boolean = False
                    Dim isRound As Boolean = False
                    Dim isTee As Boolean = False
                    Dim isPin As Boolean = False
                    If XMLReader.Name = "Round" Then
                        isRound = True
                    End If
                    If XMLReader.Name = "Hole" Then
                        isHole = True
                        sHoleNumber = ""
                        sTeeX = ""
                        sTeeY = ""
                        sPinX = ""
                        sPinY = ""
                    End If
                    If XMLReader.Name = "TeeLocation" Then
                        isTee = True
                    End If
                    If XMLReader.Name = "PinLocation" Then
                        isPin = True
                    End If
                    ' MoveToNextAttribute puts the reader on each attribute in turn, so inside
                    ' this loop Name and Value belong to the attribute, not the element.
                    If XMLReader.HasAttributes Then
                        Do While XMLReader.MoveToNextAttribute()
                            If isHole = True Then
                                If XMLReader.Name = "HoleNumber" Then
                                    sHoleNumber = XMLReader.Value
                                End If

                            ElseIf isRound Then
                                If XMLReader.Name = "RoundNumber" Then
                                    sRoundNum = XMLReader.Value
                                End If

                            ElseIf isTee Then
                                If XMLReader.Name = "x" Then
                                    sTeeX = XMLReader.Value
                                End If
                                If XMLReader.Name = "y" Then
                                    sTeeY = XMLReader.Value
                                End If
                            ElseIf isPin Then
                                If XMLReader.Name = "x" Then
                                    sPinX = XMLReader.Value
                                End If
                                If XMLReader.Name = "y" Then
                                    sPinY = XMLReader.Value
                                End If
                            End If
                        Loop
                    End If
                ' A self-closing Hole element produces no EndElement node in XmlTextReader, so
                ' such a hole is never written. Only holes with an explicit end tag reach this
                ' branch.
                Case XmlNodeType.EndElement
                    ' Example: with RoundNumber "2" seen earlier, HoleNumber "5" and pin x 10.5, y
                    ' 20.1, and with the required round "2", the pin row is 5,10.5,20.1. Holes
                    ' without a HoleNumber are skipped.
                    If XMLReader.Name = "Hole" And sRoundNum = sRequiredRound And sHoleNumber <> "" Then
                        iGroups = iGroups + 1
                        If bTees Then
                            oCSV = oCSV & sHoleNumber & "," & sTeeX & "," & sTeeY & Environment.NewLine
                        Else
                            oCSV = oCSV & sHoleNumber & "," & sPinX & "," & sPinY & Environment.NewLine

                        End If
                    End If

            End Select
        Loop
        XMLReader.Close()
        ' The CSV is written and opened only when at least one hole was collected. An earlier file
        ' of the same name survives a run that finds nothing.
        If iGroups > 0 Then

            WriteCompleteFile(sCSV, oCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)

        End If

        lblStatus.Text = "Complete (" & iGroups.ToString & " total holes)"
        lblStatus.Refresh()

    End Function
    ''' <summary>
    ''' Builds the pairings CSV from an XML tournament file. Each Group element starts a new line
    ''' keyed by its GroupID, and each Player inside it appends its folded TournamentPlayerID. The
    ''' Group end tag writes the line when the current RoundNumber equals the required round.
    ''' </summary>
    Private Function ExtractGroupingsXML(ByVal sXMLFile As String, ByVal sRequiredRound As String, ByVal sCSV As String) As Boolean
        If File.Exists(sXMLFile) = False Then Return False

        Dim XMLReader As XmlTextReader
        XMLReader = New XmlTextReader(sXMLFile)
        XMLReader.XmlResolver = Nothing
        Dim sPlayerID As String = ""
        Dim sGroupName As String = ""
        Dim sGroupNumber As String = ""
        Dim iGroups As Integer = 0
        Dim sRoundNum As String = ""
        Dim sGroup As String = ""
        Dim sGroupNames As String = ""
        Dim osCSV As String = "Pairings#,Player1,Player2,Player3" & Environment.NewLine
        lblStatus.Text = "Reading Synd XML For Groupings"
        lblStatus.Refresh()
        Do While (XMLReader.Read())
            Select Case XMLReader.NodeType

                Case XmlNodeType.Element
                    Dim isPlayer As Boolean = False
                    Dim isRound As Boolean = False
                    Dim isGroup As Boolean = False

                    If XMLReader.Name = "Group" Then
                        isGroup = True
                        ' The group's ID and player list are cleared at each Group start, so
                        ' players never leak from one group into the next.
                        sGroup = ""
                        sGroupNames = ""
                    End If
                    If XMLReader.Name = "Round" Then
                        isRound = True
                    End If
                    If XMLReader.Name = "Player" Then
                        isPlayer = True
                        sPlayerID = ""
                        sGroupName = ""
                        sGroupNumber = ""
                    End If
                    If XMLReader.HasAttributes Then
                        Do While XMLReader.MoveToNextAttribute()
                            If isPlayer = True Then
                                If XMLReader.Name = "TournamentPlayerID" Then '"Player1,Player2,Player3"
                                    ' Each ID is followed by a comma, and the trailing one is
                                    ' trimmed when the group closes. Group 7 with players 33321
                                    ' and 20487 becomes 7,23321,20487.
                                    sGroupNames = sGroupNames & mkPlayerID(XMLReader.Value) & ","
                                End If
                            ElseIf isRound Then
                                If XMLReader.Name = "RoundNumber" Then
                                    sRoundNum = XMLReader.Value
                                End If
                            ElseIf isGroup Then
                                If XMLReader.Name = "GroupID" Then
                                    sGroup = XMLReader.Value
                                End If

                            End If
                        Loop
                    End If
                Case XmlNodeType.EndElement
                    ' Self-closing Group elements give no end node and are never written. Groups
                    ' without a GroupID are skipped.
                    If XMLReader.Name = "Group" And sRoundNum = sRequiredRound And sGroup <> "" Then
                        iGroups = iGroups + 1
                        '"Pairings#,Player1,Player2,Player3"
                        osCSV = osCSV & sGroup & "," & sGroupNames.Trim(","c) & Environment.NewLine
                    End If
            End Select
        Loop
        XMLReader.Close()
        If iGroups > 0 Then

            WriteCompleteFile(sCSV, osCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If

        lblStatus.Text = "Complete (" & iGroups.ToString & " total groups)"
        lblStatus.Refresh()

    End Function
    ''' <summary>
    ''' Writes the players CSV from an XML tournament file. Each Player element of the required
    ''' round gives one row of folded ID, family name, given name and an upper-case short name, all
    ''' taken from its attributes.
    ''' </summary>
    Private Function ExtractPlayersXML(ByVal sXMLFile As String, ByVal sRequiredRound As String, ByVal sCSV As String) As Boolean
        If File.Exists(sXMLFile) = False Then Return False

        Dim XMLReader As XmlTextReader
        XMLReader = New XmlTextReader(sXMLFile)
        XMLReader.XmlResolver = Nothing
        Dim sPlayerID As String = ""
        Dim sLFName As String = ""
        Dim sShortName As String = ""
        Dim iPlayers As Integer = 0
        Dim sRoundNum As String = ""
        Dim osCSV As String = "PlayerID,Family Name,Given Name,SHORT NAME" & Environment.NewLine
        lblStatus.Text = "Reading Synd XML For Players"
        lblStatus.Refresh()
        Do While (XMLReader.Read())
            Select Case XMLReader.NodeType

                Case XmlNodeType.Element
                    Dim isPlayer As Boolean = False
                    Dim isRound As Boolean = False

                    If XMLReader.Name = "Round" Then
                        isRound = True
                    End If
                    If XMLReader.Name = "Player" Then
                        isPlayer = True
                        sPlayerID = ""
                        sLFName = ""
                        sShortName = ""
                    End If
                    If XMLReader.HasAttributes Then
                        Do While XMLReader.MoveToNextAttribute()
                            If isPlayer = True Then
                                If XMLReader.Name = "ShortName" Then
                                    sShortName = XMLReader.Value
                                End If
                                If XMLReader.Name = "LFName" Then
                                    sLFName = XMLReader.Value
                                End If
                                If XMLReader.Name = "TournamentPlayerID" Then '"PlayerID,Family Name,Given Name,SHORT NAME"
                                    sPlayerID = mkPlayerID(XMLReader.Value)
                                End If
                            ElseIf isRound Then
                                If XMLReader.Name = "RoundNumber" Then
                                    sRoundNum = XMLReader.Value
                                End If

                            End If
                        Loop
                    End If
                    ' Unlike the groupings reader, a player row is written at the Player start
                    ' tag, right after its attributes are read. The player's round therefore comes
                    ' from the last Round element that appears before it.
                    If isPlayer Then
                        If sPlayerID <> "" And sRoundNum = sRequiredRound Then
                            iPlayers = iPlayers + 1
                            ' The ShortName attribute read above is replaced: the short name is
                            ' the upper-cased part of LFName before the first comma. LFName "Doe,
                            ' Jan" gives family "Doe", given "Jan" after trimming, and short name
                            ' "DOE".
                            sShortName = getCSVField(0, sLFName, ",").ToUpper  'just upper case surname
                            osCSV = osCSV & sPlayerID & "," & getCSVField(0, sLFName, ",") & "," & getCSVField(1, sLFName, ",").Trim & "," & sShortName & Environment.NewLine
                        End If
                    End If
            End Select
        Loop
        XMLReader.Close()
        If iPlayers > 0 Then

            WriteCompleteFile(sCSV, osCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If

        lblStatus.Text = "Complete (" & iPlayers.ToString & " total players)"
        lblStatus.Refresh()

    End Function

    ''' <summary>
    ''' Writes the players CSV from the tournament JSON. Records are walked as record, segments,
    ''' groups and players, and one row is added per player entry whose record's RndNum equals the
    ''' required round.
    ''' </summary>
    Private Function ExtractPlayersJSON(ByVal sJSONFile As String, ByVal sRequiredRound As String, ByVal sCSV As String) As Boolean


        '"Pairings#,Player1,Player2,Player3"
        '[
        '    {
        '        "TourID":"1",
        '        "RndNum":"1",
        '        "segments":[
        '            {
        '                "SegNum":"A",
        '                "StartNumber":"1",
        '                "EndNumber":"4",
        '                "NumberOfGroups":"4",
        '                "NumberOfRoundsInSegment":"18",
        '                "groups":[
        '                    {
        '                        "GrpNum":"4000",
        '                        "NumberOfPlayers":"4",
        '                        "players":[
        '                            {
        '                                "PID":"20487",
        '                                "GID":"102",
        '                                "LName":"",
        '                                "FName":""
        '                            },
        '                        ]
        '                    },


        If File.Exists(sJSONFile) = False Then Return False

        Dim jsonAsText As String = File.ReadAllText(sJSONFile)
        Dim tourneys As JArray
        Try
            tourneys = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JArray)(jsonAsText)
        Catch ex As Exception
            Return False

        End Try


        ' The header matches the XML players reader, so LoadPlayerList and FindPlayername read
        ' either file the same way by position.
        Dim osCSV As String = "PlayerID,Family Name,Given Name,SHORT NAME" & Environment.NewLine
        lblStatus.Text = "Reading Synd XML For Players"
        lblStatus.Refresh()
        Dim iGroups As Integer = 0
        For Each tourney As JObject In tourneys

            Dim sRound As String = tourney("RndNum").ToString()
            Dim segments As JArray = tourney("segments")
            For Each segment As JObject In segments


                ' NumberOfGroups is only echoed to the console. The loops follow the actual
                ' arrays, whatever counts the feed states.
                Dim sEndNumber As String = segment("NumberOfGroups").ToString()
                Dim groups As JArray = segment("groups")


                For Each group As JObject In groups

                    Dim sGroupNum As String = group("GrpNum").ToString()

                    Dim players As JArray = group("players")
                    For Each pjObj As JObject In players

                        Dim spid As String = mkPlayerID(pjObj("PID").ToString())
                        Dim sfName As String = pjObj("FName").ToString()
                        Dim slName As String = pjObj("LName").ToString()
                        ' The first letter of FName, if any, is joined to LName with no space.
                        Dim sShortName As String = Strings.Left(sfName, 1) + slName

                        ' The row order is ID, LName, FName and short name, matching the header's
                        ' family-then-given order. PID 33321 with FName "Jan" and LName "Doe"
                        ' gives 23321,Doe,Jan,JDoe. A player listed in two groups gets two rows.
                        Dim sGroup As String = spid & "," & slName & "," & sfName & "," & sShortName

                        ' Every record of every round is parsed, and only records whose RndNum
                        ' equals the required round as a string are written.
                        If sRound = sRequiredRound Then
                            osCSV = osCSV & sGroup & Environment.NewLine
                            Console.WriteLine(spid)
                            iGroups = iGroups + 1
                        End If
                    Next

                    Console.WriteLine(sEndNumber)

                Next


            Next
        Next

        If iGroups > 0 Then

            WriteCompleteFile(sCSV, osCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If

        lblStatus.Text = "Complete (" & iGroups.ToString & " total players)"
        lblStatus.Refresh()

    End Function
    ''' <summary>
    ''' Writes the pairings CSV from the same tournament JSON that ExtractPlayersJSON reads, with
    ''' one line per group of the required round.
    ''' </summary>
    Private Function ExtractGroupingsJSON(ByVal sJSONFile As String, ByVal sRequiredRound As String, ByVal sCSV As String) As Boolean


        '"Pairings#,Player1,Player2,Player3"
        '[
        '    {
        '        "TourID":"1",
        '        "RndNum":"1",
        '        "segments":[
        '            {
        '                "SegNum":"A",
        '                "StartNumber":"1",
        '                "EndNumber":"4",
        '                "NumberOfGroups":"4",
        '                "NumberOfRoundsInSegment":"18",
        '                "groups":[
        '                    {
        '                        "GrpNum":"4000",
        '                        "NumberOfPlayers":"4",
        '                        "players":[
        '                            {
        '                                "PID":"20487",
        '                                "GID":"102",
        '                                "LName":"",
        '                                "FName":""
        '                            },
        '                        ]
        '                    },


        If File.Exists(sJSONFile) = False Then Return False

        Dim jsonAsText As String = File.ReadAllText(sJSONFile)
        Dim tourneys As JArray
        Try
            tourneys = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JArray)(jsonAsText)
        Catch ex As Exception
            Return False

        End Try


        Dim osCSV As String = "Pairings#,Player1,Player2,Player3" & Environment.NewLine
        lblStatus.Text = "Reading Synd XML For Groupings"
        lblStatus.Refresh()
        Dim iGroups As Integer = 0
        For Each tourney As JObject In tourneys

            Dim sRound As String = tourney("RndNum").ToString()
            Dim segments As JArray = tourney("segments")
            For Each segment As JObject In segments


                Dim sEndNumber As String = segment("NumberOfGroups").ToString()
                Dim groups As JArray = segment("groups")


                For Each group As JObject In groups

                    Dim sGroupNum As String = group("GrpNum").ToString()

                    ' Each line is GrpNum followed by every player's folded PID in array order.
                    ' GrpNum 4000 with PIDs 20487 and 33321 gives 4000,20487,23321, and a group
                    ' with no players gives just 4000.
                    Dim sGroup As String = sGroupNum

                    Dim players As JArray = group("players")
                    For Each pjObj As JObject In players

                        Dim spid As String = mkPlayerID(pjObj("PID").ToString())
                        sGroup = sGroup & "," & spid
                        Console.WriteLine(spid)
                    Next
                    ' Groups of other rounds are still walked and their IDs echoed, but only
                    ' matching rounds reach the file.
                    If sRound = sRequiredRound Then
                        osCSV = osCSV & sGroup & Environment.NewLine
                        iGroups = iGroups + 1
                    End If

                Next


            Next
        Next

        If iGroups > 0 Then

            WriteCompleteFile(sCSV, osCSV)
            StartNewApp("notepad.exe", sCSV, False, False, False)
        End If

        lblStatus.Text = "Complete (" & iGroups.ToString & " total groups)"
        lblStatus.Refresh()

    End Function

    ''' <summary>
    ''' Only the first five lines are searched for msgId="&lt;_sLoadedMsg&gt;", so the ID must sit
    ''' near the top of the file. A shorter file ends the search at its last line.
    ''' </summary>
    Private Function Messageupdated(ByVal sXML As String) As Boolean  'returns true if the MsgID has NOT significantly updated
        Dim sr As New StreamReader(sXML)

        Dim sID As String = "msgId=" & Chr(34) & _sLoadedMsg & Chr(34)
        For iLines = 1 To 5
            Dim sLine As String = sr.ReadLine
            If sLine Is Nothing Then Exit For
            If sLine.Contains(sID) Then
                sr.Close()
                Return False
            End If
        Next iLines
        sr.Close()
        Return True
    End Function
    ''' <summary>
    ''' Compares the location text with each line of txtIgnore exactly, with case and without
    ''' trimming. A blank line in the box therefore matches an empty location.
    ''' </summary>
    Private Function inIgnoredList(ByVal sShotTo) As Boolean   'returns true if GimmieArea is in the ignored areas list
        For Each sTest In txtIgnore.Lines
            If sShotTo = sTest Then Return True
        Next
        Return False

    End Function

    ''' <summary>
    ''' DtpAfterShot is divided by 36 to get yards and then compared with txtIgnoreDist. With the
    ''' default cutoff of 12, a value of 360 gives 10 yards and the shot is rejected, while 432
    ''' gives exactly 12 and passes. An empty distance always passes.
    ''' </summary>
    Private Function isShotLongEnough(ByVal sDistToPin As String) As Boolean    'returns true if shot IS ok

        If sDistToPin = "" Then Return True
        Dim dDist As Double
        Dim dCutOff As Double
        dDist = ToDouble(sDistToPin)
        dDist = dDist / 36    'yrds
        dCutOff = ToDouble(txtIgnoreDist.Text)
        If dDist < dCutOff Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Decides whether a feed shot is already in gridRAW for this player and hole. The same shot
    ''' number at the same coordinates is not new. The same number at other coordinates is kept as a
    ''' separate shot: "9" is put in front of sShotSeq and iModShotSecs goes up by one. So shot "4"
    ''' becomes "94" with one extra second, or "994" with two if "94" is also taken. The caller
    ''' reads back both ByRef values.
    ''' </summary>
    Private Function isNewShot(ByVal sPlayerID As String, ByVal sHole As String, ByRef sShotSeq As String, ByVal sNewXYZ As String, ByRef iModShotSecs As Integer) As Boolean
        Dim bIsnew As Boolean = True
        Dim i As Integer = 0
        ' Rows are scanned from the top on each pass. Cell 0 is the player, 2 the hole, 4 the shot
        ' number and 7 the full CSV line that ReadShotLinkJSON built.
        Do While i < gridRAW.Rows.Count
            Dim sThisPlayerID = gridRAW.Rows(i).Cells(0).Value.ToString   'playerID
            If sThisPlayerID = sPlayerID Then
                Dim sLastHole As String = gridRAW.Rows(i).Cells(2).Value.ToString   'current hole
                If sLastHole = sHole Then
                    Dim sLastShot As String = gridRAW.Rows(i).Cells(4).Value.ToString   'VeryLatestShot
                    If sLastShot = sShotSeq Then
                        Dim sLastXYZ As String = gridRAW.Rows(i).Cells(7).Value.ToString   'XYZ
                        ' Cell 7 holds the whole CSV line, which ends with the X,Y,Z text, so
                        ' Contains checks whether the same coordinates were already stored.
                        If sLastXYZ.Contains(sNewXYZ) Then
                            bIsnew = False
                            Return bIsnew
                        End If
                        iModShotSecs = iModShotSecs + 1
                        sShotSeq = "9" & sShotSeq
                        ' After renumbering, the scan restarts from row 0, because a row with the
                        ' new number may lie above the current position.
                        i = -1 ' start again
                    End If
                End If
            End If
            i = i + 1
        Loop
        Return bIsnew
    End Function

    ''' <summary>
    ''' Returns the field's text, or an empty string when reading it throws, for example when the
    ''' key is absent and Item gives Nothing.
    ''' </summary>
    Private Function SafeJsonGet(ByRef j As JObject, ByVal sField As String)
        Dim sRet As String = ""
        Try
            sRet = j.Item(sField).ToString
        Catch ex As Exception
            sRet = ""

        End Try
        Return sRet
    End Function
    ''' <summary>
    ''' Deletes every gridRAW row of the given player whose hole number, after ToInt, is lower than
    ''' sLatestHole. The index is stepped back after RemoveAt so that the row sliding into the freed
    ''' slot is not skipped.
    ''' </summary>
    Private Function RemoveOldHoleShots(ByVal sPlayerIDToRemove As String, ByVal sLatestHole As String)
        Dim i As Integer = 0
        Do While i < gridRAW.Rows.Count
            Dim sPlayerID = gridRAW.Rows(i).Cells(0).Value.ToString   'playerID
            Dim sHole = gridRAW.Rows(i).Cells(2).Value.ToString   'current hole
            If sPlayerID = sPlayerIDToRemove Then
                If ToInt(sHole) < ToInt(sLatestHole) Then
                    gridRAW.Rows.RemoveAt(i)
                    i = i - 1
                End If
            End If
            i = i + 1
        Loop
    End Function
    ''' <summary>
    ''' Parses the shot feed saved by myAUTH2WebRequest, walking shotdetails, years, tournaments,
    ''' rounds, players, courses, holes and shots. Each accepted shot that isNewShot reports as
    ''' unseen is appended to gridRAW and selected when it is of interest and long enough. The shot
    ''' CSV is then rewritten from the selection. Repeated calls on the same file add nothing twice,
    ''' since isNewShot matches shot number and coordinates against rows already present.
    ''' </summary>
    Private Function ReadShotLinkJSON(ByVal sJSONFile As String, ByVal sCSV As String, ByVal sRequiredRound As String) As Boolean

        '[{
        '"ToLoc":"Green",
        '"TimeStamp":"2021-01-28 15:29:37.000",
        '"XCord":"108.8859",
        '"YCord":"140.3403",
        '"ZCord":"34.0117",
        '"PlrNbr":"20926",
        '"CrsNum":"4",
        '"HoleNum":"P18",
        '"GimmeArea":"",
        '"InHole":"",
        '"ShotSeq":"4",
        '"RoundNum":"1",
        '"DtpAfterShot":"0"}

        If File.Exists(sJSONFile) = False Then Return False
        Dim jsonAsText As String = File.ReadAllText(sJSONFile)
        lblStatus.Text = "Reading Shot JSON"
        lblStatus.Refresh()


        Dim tourneys As Object
        Try
            ' The untyped parse yields a token whose shape is first checked when shotdetails is
            ' read below.
            tourneys = Newtonsoft.Json.JsonConvert.DeserializeObject(jsonAsText)
        Catch ex As Exception

            'handle when shotfeedjson is like this:
            'This is invalid Json
            '{"timestamp":"2021-02-05 13:52:08","shotdetails":}
            jsonAsText = jsonAsText.Replace("""shotdetails"":}", """shotdetails"":[]}")


            Try
                tourneys = Newtonsoft.Json.JsonConvert.DeserializeObject(jsonAsText)
            Catch ex2 As Exception
                lblStatus.Text = "invalid json:" & ex2.Message
                lblStatus.Refresh()

                Return False

            End Try

        End Try


        ' Late-bound lookup on the parsed object. With the repaired empty array the loops do
        ' nothing, and only the grid's current selection is rewritten to the CSV.
        Dim shotdetails As JArray = tourneys("shotdetails")
        Dim iNewShots As Integer = 0
        Dim iPlayers As Integer = 0
        Dim iNewShotsOfInterest As Integer

        For Each tourney As JObject In shotdetails
            Dim years As JArray = tourney("years")
            For Each year As JObject In years

                Dim sYear As String = year("year").ToString
                Dim tournaments As JArray = year("tournaments")
                For Each tournament As JObject In tournaments
                    Dim sTournamentNum As String = tournament("TrnNbr").ToString

                    Dim rounds As JArray = tournament("rounds")

                    For Each round As JObject In rounds
                        Dim sRound As String = round("round").ToString
                        Dim Players As JArray = round("players")
                        ' Players of other rounds are not even counted. iPlayers counts the
                        ' required round's player entries, once per entry.
                        If sRound = sRequiredRound Then
                            For Each player As JObject In Players
                                Dim sPlayerID = mkPlayerID(player("PlrNbr").ToString)
                                Dim sPlayerLastName = player("LstNam").ToString
                                Dim courses As JArray = player("courses")
                                iPlayers = iPlayers + 1
                                For Each course As JObject In courses
                                    Dim sCourseID = course("CrsNum").ToString
                                    Dim holes As JArray = course("holes")

                                    Dim iLatestHole As Integer = 0

                                    ' After this loop iLatestHole holds the number of the last hole
                                    ' in the array, not the highest. With chkOnlyLatestHole set,
                                    ' only shots on that hole are accepted.
                                    For Each hole As JObject In holes
                                        Dim sHoleNumber = hole("hole").ToString()
                                        iLatestHole = ToInt(sHoleNumber)
                                    Next

                                    For Each hole As JObject In holes
                                        Dim sHoleNumber = hole("hole").ToString()
                                        ' starts with newest first so ignore older shots


                                        Dim shots As JArray = hole("shots")
                                        For Each shot As JObject In shots
                                            Dim bAcceptShot As Boolean = True
                                            ' Shot number, location and coordinates stay as the
                                            ' feed's text. Only the hole number is converted, for
                                            ' the latest-hole test.
                                            Dim sShotSequence = shot("ShotSeq").ToString()
                                            Dim sLocationTo = shot("ToLoc").ToString()
                                            Dim sTimeStamp = shot("TimeStamp").ToString()
                                            Dim sShotX = shot("XCord").ToString()
                                            Dim sShotY = shot("YCord").ToString()
                                            Dim sShotZ = shot("ZCord").ToString()
                                            Dim sInHole = shot("InHole").ToString
                                            ' A holed shot's location is replaced before the
                                            ' ignore test, so "In The Hole" can itself be listed
                                            ' in txtIgnore.
                                            If sInHole = "Y" Then sLocationTo = "In The Hole"

                                            If sRound <> sRequiredRound Then bAcceptShot = False
                                            If inIgnoredList(sLocationTo) Then bAcceptShot = False
                                            ' Both interest filters only decide whether the shot
                                            ' is added. isShotOfInterest is checked again after
                                            ' adding to decide selection, which matters when
                                            ' chkOnlyHolesOfInterest is off.
                                            If chkOnlyHolesOfInterest.Checked Then
                                                If Not isShotOfInterest(sPlayerID, sHoleNumber) Then bAcceptShot = False
                                            End If
                                            If chkOnlyLatestHole.Checked Then
                                                If Not ToInt(sHoleNumber) = iLatestHole Then bAcceptShot = False
                                            End If

                                            If bAcceptShot Then
                                                ' Shots with no hole number, or whose XCord text is
                                                ' exactly "0", are dropped.
                                                If sHoleNumber <> "" And sShotX <> "0" Then
                                                    Dim sXYZ As String = sShotX & "," & sShotY & "," & sShotZ

                                                    Dim iModShotSecs As Integer = 0
                                                    ' isNewShot may rewrite sShotSequence, for example 4
                                                    ' to 94, and raise iModShotSecs. Both changed values
                                                    ' are used in the row below.
                                                    If isNewShot(sPlayerID, sHoleNumber, sShotSequence, sXYZ, iModShotSecs) Then
                                                        Dim sDtpAfterShot As String = SafeJsonGet(shot, "DtpAfterShot")
                                                        ' Characters 11-12, 14-15 and 17-18 of the timestamp
                                                        ' are the hour, minute and second, so a TimeStamp
                                                        ' ending 15:29:37.000 gives 15:29:37. A timestamp
                                                        ' shorter than 19 characters throws here, outside
                                                        ' any handler.
                                                        Dim sOldtime As String = sTimeStamp.Substring(11, 2) & ":" & sTimeStamp.Substring(14, 2) & ":" & sTimeStamp.Substring(17, 2)
                                                        Dim sNewtime As String = sOldtime
                                                        If iModShotSecs > 0 Then
                                                            ' The fixed day only carries the time of day. After
                                                            ' adding the renumbering seconds, only HH:mm:ss is
                                                            ' kept, so 15:29:37 plus one second is 15:29:38, and
                                                            ' 23:59:59 plus one wraps to 00:00:00.
                                                            Dim dtShot As Date = #3/13/2021# ' date unknown
                                                            dtShot = New Date(2021, 3, 13, ToInt(sTimeStamp.Substring(11, 2)), ToInt(sTimeStamp.Substring(14, 2)), ToInt(sTimeStamp.Substring(17, 2)))
                                                            sNewtime = dtShot.AddSeconds(iModShotSecs).ToString("HH:mm:ss")
                                                        End If
                                                        Dim sAreaCode As String = ""

                                                        iNewShots = iNewShots + 1
                                                        Dim sFirstName As String = ""
                                                        Dim sLastName As String = ""
                                                        FindPlayername(sPlayerID, sLastName, sFirstName)
                                                        ' The CSV line is time, round, hole, an empty field,
                                                        ' player ID, family name, given name, shot number,
                                                        ' X, Y and Z. Names come from the loaded players
                                                        ' list, or fall back to Unknown and Mr.
                                                        Dim osCSV As String = sNewtime & "," & sRound & "," & sHoleNumber & "," & "" & "," & sPlayerID & "," & sLastName & "," & sFirstName & "," & sShotSequence & "," & sXYZ
                                                        ' Grid columns are ID, given and family name, hole,
                                                        ' an empty area code, shot number, location, time,
                                                        ' and the CSV line in column 7, which isNewShot and
                                                        ' the CSV writer read back.
                                                        gridRAW.Rows.Add(New Object() {sPlayerID, sFirstName & " " & sLastName, sHoleNumber, sAreaCode, sShotSequence, sLocationTo, sNewtime, osCSV})

                                                        ' Only new rows passing both tests are selected, and
                                                        ' the selected set is what gets written below. Rows
                                                        ' the user selects or deselects by hand also change
                                                        ' the next write.
                                                        If isShotOfInterest(sPlayerID, sHoleNumber) And isShotLongEnough(sDtpAfterShot) Then
                                                            iNewShotsOfInterest = iNewShotsOfInterest + 1
                                                            gridRAW.Rows(gridRAW.Rows.Count - 1).Selected = True


                                                        End If


                                                    End If

                                                End If
                                            End If
                                        Next 'each shot

                                    Next '(each hole)
                                Next   ' each COURSE

                                Console.WriteLine(sYear)
                            Next ' each player
                        End If


                    Next 'each round

                Next ' TOURNAMENT
            Next


        Next  'shotdetails


        ' lnkKeepResorting becomes visible once the user sorts gridRAW and is hidden when clicked,
        ' so new rows are folded into the user's sort only while it shows.
        If lnkKeepResorting.Visible Then
            ResortAndMaintainPosition()
        End If
        lblStatus.Text = "Complete (" & iPlayers.ToString & " total players" & " / " & iNewShots.ToString & " new shots" & " / " & iNewShotsOfInterest.ToString & " new shots of interest)"
        lblStatus.Refresh()

        ' With more than 10 rows, the view jumps to the last row, which after a re-sort need not
        ' be the newest shot.
        If gridRAW.Rows.Count > 10 Then
            gridRAW.FirstDisplayedScrollingRowIndex = gridRAW.Rows.Count - 1
        End If

        'save all selected to the CSV (used for real time)
        Try
            ' The file is recreated on every call and holds cell 7 of each selected row in grid
            ' order. If it cannot be opened, a message box appears and the method still returns
            ' True.
            Dim osCSV As New StreamWriter(sCSV)
            For i = 0 To gridRAW.Rows.Count - 1
                If gridRAW.Rows(i).Selected Then
                    osCSV.WriteLine(gridRAW.Rows(i).Cells(7).Value.ToString)

                End If
            Next
            osCSV.Close()
        Catch ex As Exception
            MsgBox("failed to open CSV:" & sCSV)
        End Try


        Return True

    End Function
    ''' <summary>
    ''' Re-applies the column and direction the grid is currently sorted by, so rows appended since
    ''' the last sort take their place. Does nothing when the grid has never been sorted.
    ''' </summary>
    Private Sub ResortAndMaintainPosition()
        If gridRAW.SortOrder = SortOrder.None Then
            Return  'never been sorted
        End If
        If gridRAW.SortedColumn Is Nothing Then
            Return
        End If

        gridRAW.Sort(gridRAW.SortedColumn, If(gridRAW.SortOrder = SortOrder.Ascending, System.ComponentModel.ListSortDirection.Ascending, System.ComponentModel.ListSortDirection.Descending))
    End Sub
    ''' <summary>
    ''' With no holes ticked every hole counts. Otherwise only the ticked labels "1" to "18" match,
    ''' compared as strings with the feed's hole text.
    ''' </summary>
    Private Function isHoleOfInterest(ByVal sHole As String) As Boolean

        If chkHolesOfInterest.CheckedItems.Count > 0 Then
            If Not chkHolesOfInterest.CheckedItems.Contains(sHole) Then
                Return False   ' this hole is not of interest - always ignore
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Reads the Follow tick in column 0 of row i of gridPlayersOfInterest. A value that makes the
    ''' comparison with True throw counts as unticked.
    ''' </summary>
    Private Function GetRowChecked(ByVal g As DataGridView, ByVal i As Integer, ByVal c As Integer) As Boolean
        Dim b As Boolean = False
        Try
            'if checked
            If gridPlayersOfInterest.Rows(i).Cells(0).Value = True Then b = True
        Catch ex As Exception

        End Try
        Return b
    End Function
    ''' <summary>
    ''' A shot is of interest only if its hole passes the hole filter and its player ID equals
    ''' column 1 of a ticked row in gridPlayersOfInterest. With no players ticked, no shot is of
    ''' interest, so nothing is selected. With chkOnlyHolesOfInterest on, nothing is added either.
    ''' </summary>
    Private Function isShotOfInterest(ByVal sPlayerId As String, ByVal sHole As String) As Boolean
        'test hole of interest
        If chkHolesOfInterest.CheckedItems.Count > 0 Then
            If Not chkHolesOfInterest.CheckedItems.Contains(sHole) Then
                Return False   ' this hole is not of interest - always ignore
            End If
        End If

        'if it is a player of interest, then always show else ignore
        Dim bFoundPlayer As Boolean = False
        For i = 0 To gridPlayersOfInterest.Rows.Count - 1
            Dim bChecked As Boolean = GetRowChecked(gridPlayersOfInterest, i, 0)   '"Follow"    ' is this player being followed?
            If bChecked = True Then    ' this is a player to follow
                Dim sID As String = gridPlayersOfInterest.Rows(i).Cells(1).Value.ToString   'playerId
                If sID = sPlayerId Then   ' this player is interesting
                    bFoundPlayer = True
                End If
            End If
        Next
        If bFoundPlayer = False Then Return False  'player is not interesting so ignore shot
        Return True
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Joins the checked items with a "|" after each, using only the text before any comma. Ticked
    ''' holes 3 and 7 give "3|7|".
    ''' </summary>
    Private Function CompileClickedList(ByVal chkedList As CheckedListBox) As String
        Dim s As String = ""
        For Each Item As Object In chkedList.CheckedItems

            Dim sItem As String = Item
            If sItem.Contains(",") Then
                sItem = getCSVField(0, sItem, ",")
            End If
            s = s & sItem & "|"
        Next
        Return s
    End Function
    ''' <summary>
    ''' Ticks every item whose text before any comma equals a saved entry. The empty entry after the
    ''' trailing "|" matches only an empty item, and saved entries with no matching item are
    ''' ignored.
    ''' </summary>
    Private Sub RestoreSelection(ByVal chkedList As CheckedListBox, ByVal sSelection As String)
        If sSelection = "" Then Exit Sub
        Dim sSels() As String = sSelection.Split("|"c)
        For Each sSelectedItem In sSels

            For i = 0 To chkedList.Items.Count - 1
                Dim sItem As String = chkedList.Items(i).ToString
                If sItem.Contains(",") Then
                    sItem = getCSVField(0, sItem, ",")
                End If

                If sSelectedItem = sItem Then chkedList.SetItemChecked(i, True)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Ticks column 0 for each row whose player ID in column 1 equals a saved entry. Rows not
    ''' listed keep their current tick.
    ''' </summary>
    Private Sub RestoreSelectionPlayers(ByVal g As DataGridView, ByVal sSelection As String)
        If sSelection = "" Then Exit Sub

        Dim sSels() As String = sSelection.Split("|"c)
        For Each sSelectedItem In sSels

            For i = 0 To g.Rows.Count - 1
                Dim sItem As String = g.Rows(i).Cells(1).Value.ToString

                If sSelectedItem = sItem Then g.Rows(i).Cells(0).Value = True
            Next
        Next
    End Sub
    ''' <summary>
    ''' Collects the ID of each row whose tick is True, each followed by "|". A cell whose value
    ''' cannot be compared with True counts as unticked.
    ''' </summary>
    Private Function CompileClickedListOfPlayers(ByVal g As DataGridView) As String
        Dim s As String = ""
        For i = 0 To g.Rows.Count - 1

            Dim bChecked As Boolean = False
            Dim checkboxcell As DataGridViewCheckBoxCell = g.Rows(i).Cells(0)

            Try
                If checkboxcell.Value = True Then
                    bChecked = True
                End If
            Catch ex As Exception

            End Try
            If bChecked Then
                Dim sPlayer As String = g.Rows(i).Cells(1).Value.ToString   'playerID
                s = s & sPlayer & "|"
            End If

        Next
        Return s
    End Function

    ''' <summary>
    ''' The holes and players selections go to separate text files in the Daldarix folder as
    ''' "|"-joined lists.
    ''' </summary>
    Private Sub SaveSelectedHoles()
        Dim s As String = CompileClickedList(chkHolesOfInterest)
        WriteCompleteFile(GetMyDaldarixFolder() & "\HolesOfInterest.txt", s)

    End Sub
    Private Sub RestoreSelectedHoles()
        Dim s As String = ReadCompleteFile(GetMyDaldarixFolder() & "\HolesOfInterest.txt")
        RestoreSelection(chkHolesOfInterest, s)
    End Sub
    Private Sub SaveSelectedPlayers()
        Dim s As String = CompileClickedListOfPlayers(gridPlayersOfInterest)
        WriteCompleteFile(GetMyDaldarixFolder() & "\PlayersOfInterest.txt", s)

    End Sub
    Private Sub RestoreSelectedPlayers()
        Dim s As String = ReadCompleteFile(GetMyDaldarixFolder() & "\PlayersOfInterest.txt")
        RestoreSelectionPlayers(gridPlayersOfInterest, s)
    End Sub


    ''' <summary>
    ''' Writes every text box to the config store under a fixed key and then saves both selections.
    ''' It runs when the form closes.
    ''' </summary>
    Private Sub SaveSettings()
        SetConfigSetting("SYNDFEED", txtSynd.Text)
        SetConfigSetting("TOURID", txtTourID.Text)
        SetConfigSetting("SHOTLINKTOKEN", txtToken.Text)
        SetConfigSetting("SHOTLINKTOKENURL", txtTokenURL.Text)
        SetConfigSetting("SHOTLINKPINFEED", txtPinFeed.Text)
        SetConfigSetting("SHOTFEED", txtShots.Text)
        SetConfigSetting("SHOTREFRESH", txtRefreshRate.Text)
        SetConfigSetting("ROUNDNUM", txtRound.Text)
        SetConfigSetting("FASTMAPFOLDER", txtFastMap.Text)
        SetConfigSetting("SHOTLINKCOURSEID", txtCourseID.Text)
        ' Ignore areas are stored on one line joined by "|", which LoadSettings turns back into
        ' lines. An area name that contains "|" therefore comes back split in two.
        SetConfigSetting("IGNOREAREAS", txtIgnore.Text.Replace(Environment.NewLine, "|"))
        SetConfigSetting("SIMROUNDNUM", txtSimRound.Text)
        SetConfigSetting("SIMSTART", txtSimStart.Text)
        SetConfigSetting("SIMSPEED", txtSimSpeed.Text)
        SetConfigSetting("SHOTLINKCLIENTID", txtClient.Text)
        SetConfigSetting("SHOTLINKSECRET", txtSecret.Text)
        SetConfigSetting("MINPUTTDIST", txtIgnoreDist.Text)
        SaveSelectedHoles()
        SaveSelectedPlayers()
    End Sub
    ''' <summary>
    ''' txtFastMap is filled before txtRound, because setting txtRound can fire
    ''' txtRound_TextChanged, which loads the players CSV from the FastMap folder.
    ''' </summary>
    Private Sub LoadSettings()
        txtSynd.Text = GetConfigSetting("SYNDFEED")
        txtShots.Text = GetConfigSetting("SHOTFEED")
        txtFastMap.Text = GetConfigSetting("FASTMAPFOLDER")
        txtIgnore.Text = GetConfigSetting("IGNOREAREAS").Replace("|", Environment.NewLine)

        txtRefreshRate.Text = GetConfigSetting("SHOTREFRESH")
        txtRound.Text = GetConfigSetting("ROUNDNUM")
        txtTourID.Text = GetConfigSetting("TOURID")
        txtToken.Text = GetConfigSetting("SHOTLINKTOKEN")
        txtTokenURL.Text = GetConfigSetting("SHOTLINKTOKENURL")
        txtPinFeed.Text = GetConfigSetting("SHOTLINKPINFEED")
        txtCourseID.Text = GetConfigSetting("SHOTLINKCOURSEID")
        txtSimRound.Text = GetConfigSetting("SIMROUNDNUM")
        txtSimStart.Text = GetConfigSetting("SIMSTART")
        txtSimSpeed.Text = GetConfigSetting("SIMSPEED")

        ' Empty settings get defaults: round R1, a simulation start of now, speed 100, placeholder
        ' client credentials, a 12-yard cutoff and a 10-second refresh.
        If txtSimRound.Text = "" Then txtSimRound.Text = "R1"
        If txtSimStart.Text = "" Then txtSimStart.Text = StandardDate(Date.Now, True)
        If txtSimSpeed.Text = "" Then txtSimSpeed.Text = "100"

        txtClient.Text = GetConfigSetting("SHOTLINKCLIENTID")
        txtSecret.Text = GetConfigSetting("SHOTLINKSECRET")

        If txtClient.Text = "" Then txtClient.Text = "YOUR_CLIENT_ID"
        If txtSecret.Text = "" Then txtSecret.Text = "YOUR_CLIENT_SECRET"

        txtIgnoreDist.Text = GetConfigSetting("MINPUTTDIST")
        If txtIgnoreDist.Text = "" Then txtIgnoreDist.Text = "12"
        chkOnlyHolesOfInterest.Checked = True ' always check this option
        chkOnlyLatestHole.Checked = True ' always check this option

        If txtRefreshRate.Text = "" Then txtRefreshRate.Text = "10"


    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub
    ''' <summary>
    ''' Fills the list with "1" to "18" before restoring the saved ticks, since RestoreSelection can
    ''' only tick items that already exist.
    ''' </summary>
    Private Sub LoadHolesOfInterest()
        chkHolesOfInterest.Items.Clear()
        For i = 1 To 18
            chkHolesOfInterest.Items.Add(i.ToString)
        Next
        RestoreSelectedHoles()
    End Sub

    Private Sub mkFolders()
        Directory.CreateDirectory(GetMyDaldarixFolder)
        Directory.CreateDirectory(GetTempFolder)
    End Sub

    ''' <summary>
    ''' Folders are made before any path into them is built or used. Timer2 starts last, so its
    ''' first token request sees the loaded credentials.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mkFolders()
        _sSyndXML = GetTempFolder() & "\Synd.xml"
        _sRoundXML = GetTempFolder() & "\Round.xml"

        LoadSettings()
        LoadHolesOfInterest()

        ' Column 0 holds the Follow tick box and is made editable here.
        gridPlayersOfInterest.Columns(0).ReadOnly = False

        Timer2.Enabled = True
    End Sub

    Private Function myWebRequest2(ByVal sURL As String, ByVal sFILE As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Saves the body of a plain GET request to sFILE. An empty URL returns True without fetching,
    ''' and a value whose second character is a colon, such as C:\feeds\x.xml, is treated as a local
    ''' path and copied instead. Any failure is shown in a message box and returns False.
    ''' </summary>
    Private Function myWebRequest(ByVal sURL As String, ByVal sFILE As String) As Boolean

        If sURL = "" Then Return True


        If sURL.Substring(1, 1) = ":" Then    'drive given
            CopyFile(sURL, sFILE)
            Return True
        End If
        lblStatus.Text = "Requesting XML"
        lblStatus.Refresh()
        pauseForSecs(0.1)

        Dim oResponse As System.Net.WebResponse

        Try
            Dim oRequest As System.Net.WebRequest = System.Net.WebRequest.Create(sURL)
            oResponse = oRequest.GetResponse()
            Console.WriteLine(CType(oResponse, System.Net.HttpWebResponse).StatusDescription)
            Dim oDataStream As System.IO.Stream = oResponse.GetResponseStream()
            Dim oReader As New System.IO.StreamReader(oDataStream)
            Dim responseFromServer As String = oReader.ReadToEnd()
            WriteCompleteFile(sFILE, responseFromServer)
            oReader.Close()
            oResponse.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try

        lblStatus.Text = "Request Complete"
        lblStatus.Refresh()


        Return True
    End Function

    ''' <summary>
    ''' Same flow as myWebRequest, but it sends the current txtToken text as a bearer token and
    ''' first sets TLS 1.2 for the whole process. The file is written only on success, so a failed
    ''' request leaves the previous file in place, and callers parse only when this returns True.
    ''' </summary>
    Private Function myAUTH2WebRequest(ByVal sURL As String, ByVal sFILE As String) As Boolean

        Dim sToken As String = txtToken.Text
        If sURL = "" Then Return True
        If sURL.Substring(1, 1) = ":" Then    'drive given
            CopyFile(sURL, sFILE)
            Return True
        End If

        lblStatus.Text = "Requesting JSON"
        lblStatus.Refresh()
        pauseForSecs(0.1)

        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim oResponse As System.Net.WebResponse
        Try
            Dim oRequest = System.Net.WebRequest.Create(sURL)
            oRequest.PreAuthenticate = True
            oRequest.ContentType = "application/json; charset=utf-8"

            oRequest.Headers.Add("Authorization", "Bearer " + sToken)
            oResponse = oRequest.GetResponse()
            Console.WriteLine(CType(oResponse, System.Net.HttpWebResponse).StatusDescription)
            Dim oDataStream As System.IO.Stream = oResponse.GetResponseStream()
            Dim oReader As New System.IO.StreamReader(oDataStream)
            Dim responseFromServer As String = oReader.ReadToEnd()
            WriteCompleteFile(sFILE, responseFromServer)
            oReader.Close()
            oResponse.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try

        lblStatus.Text = "Request Complete"
        lblStatus.Refresh()


        Return True
    End Function

    Private Sub LinkRefreshTee_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkRefreshTee.LinkClicked
        Dim sURL As String = txtSynd.Text
        ' The configured feed URL is extended by plain concatenation, so it must already end in ?
        ' or &. For example, a base ending in "?" becomes ...?format=json&T_ID=<tour>.
        sURL = sURL & "format=json"
        sURL = sURL & "&T_ID=" & txtTourID.Text


        If myAUTH2WebRequest(sURL, _sSyndXML) Then
            MessageBox.Show("Tournament details received OK!")

        End If


    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        ' Writes players<round>.csv, the same file LoadPlayerList reads, but LoadPlayerList
        ' rereads it only when txtRound changes.
        ExtractPlayersJSON(_sSyndXML, txtRound.Text, txtFastMap.Text & "\players" & txtRound.Text & ".csv")
    End Sub
    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ExtractGroupingsJSON(_sSyndXML, txtRound.Text, txtFastMap.Text & "\pairings" & txtRound.Text & ".csv")

    End Sub
    Private Sub LinkLabel4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        ' Reads the locations file that LinkLabel7 saves for the same round and filters it by
        ' txtCourseID.
        Dim sXMLFile As String = GetTempFolder() & "\Locations" & txtRound.Text & ".json"

        ExtractTeesnPinsJSON(sXMLFile, txtRound.Text, txtCourseID.Text, True, txtFastMap.Text & "\Tees" & txtRound.Text & ".csv", txtFastMap.Text & "\Pins" & txtRound.Text & ".csv")
    End Sub

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

        ExtractTeesnPinsXML(_sSyndXML, txtRound.Text, False, txtFastMap.Text & "\Locations" & txtRound.Text & ".csv")
    End Sub

    ''' <summary>
    ''' Restarts the countdown from txtRefreshRate, never less than 2 seconds, and shows the
    ''' remaining-time label.
    ''' </summary>
    Private Sub StartCountDown()
        Timer1.Enabled = True
        _iCountDown = ToInt(txtRefreshRate.Text)
        If _iCountDown < 2 Then _iCountDown = 2
        lblRemain.Text = "Starting Countdown"
        lblRemain.Visible = True


    End Sub

    Private Sub chkAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuto.CheckedChanged
        If chkAuto.Checked Then
            StartCountDown()
            ' Setting the count to 1 after StartCountDown makes the first fetch happen on the very
            ' next tick instead of after a full interval.
            _iCountDown = 1

        Else
            Timer1.Enabled = False
            lblRemain.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Each tick lowers the count by one second. At zero, Timer1 is stopped while the request and
    ''' parse run, so ticks cannot overlap. It is restarted only when the request succeeds, so a
    ''' failed fetch ends auto refresh until chkAuto is turned off and on again.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        _iCountDown -= 1
        lblRemain.Text = "(" & _iCountDown.ToString & "secs to refresh)"
        If _iCountDown <= 0 Then
            Timer1.Enabled = False
            Dim sURL As String = txtShots.Text
            sURL = sURL & "format=json"
            sURL = sURL & "&T_ID=" & txtTourID.Text
            sURL = sURL & "&R_ID=" & txtRound.Text
            sURL = sURL & "&C_ID=" & txtCourseID.Text
            ' In simulation mode, the encoded point-in-time object from sGenPiT is added as PIT.
            If chkSim.Checked Then sURL = sURL & "&PIT=" & sGenPiT()

            ' Fetched JSON and the CSV are both named by round, so changing txtRound switches the
            ' files read and written on the next tick.
            Dim sShotJSONFile As String = GetTempFolder() & "\ShotLinkRaw" & txtRound.Text & ".json"
            Dim sCSV As String = txtFastMap.Text & "\Shots-round" & txtRound.Text & ".csv"
            If myAUTH2WebRequest(sURL, sShotJSONFile) Then
                ReadShotLinkJSON(sShotJSONFile, sCSV, txtRound.Text)
                StartCountDown()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Skips the header line and any line with fewer than three comma fields. Each row starts
    ''' unticked and the saved ticks are then restored. A missing file leaves the grid empty and
    ''' shows the path.
    ''' </summary>
    Private Sub LoadPlayerList()
        Dim sPlayers As String = txtFastMap.Text & "\players" & txtRound.Text & ".csv"
        gridPlayersOfInterest.Rows.Clear()

        If Not File.Exists(sPlayers) Then
            MsgBox("No Player Names:" & sPlayers)
            Exit Sub
        End If
        _sPlayerList = ReadAllLines(sPlayers)

        Dim iLine As Integer = 0
        For Each sLine In _sPlayerList
            Dim sParts() As String = sLine.Split(","c)
            If sParts.Length > 2 And iLine > 0 Then
                gridPlayersOfInterest.Rows.Add(New Object() {False, sParts(0), sParts(1), sParts(2)})
            End If
            iLine = iLine + 1
        Next

        RestoreSelectedPlayers()
    End Sub
    ''' <summary>
    ''' Returns the family and given names from the first players line whose first field equals the
    ''' ID, or Unknown and Mr when none matches. The header line matches only the literal ID
    ''' PlayerID.
    ''' </summary>
    Private Function FindPlayername(ByVal sPlayerID As String, ByRef sSurname As String, ByRef sFirst As String) As Boolean
        For Each sLine In _sPlayerList
            Dim sID As String = getCSVField(0, sLine, ",")
            If sPlayerID = sID Then
                sSurname = getCSVField(1, sLine, ",")
                sFirst = getCSVField(2, sLine, ",")
                Return True

            End If
        Next
        sSurname = "Unknown"
        sFirst = "Mr"
        Return False
    End Function

    Private Sub txtRound_TextChanged(sender As Object, e As EventArgs) Handles txtRound.TextChanged
        ' The old round's names are dropped first, so a round with no players file leaves shots
        ' named Unknown Mr.
        _sPlayerList.Clear()
        If txtRound.Text <> "" Then
            LoadPlayerList()
        End If
    End Sub

    ''' <summary>
    ''' Re-reads the last saved shot file without fetching, so the parse and filters can be rerun
    ''' after changing ticks. Shots already in the grid are not added twice.
    ''' </summary>
    Private Sub lnkProcess_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkProcess.LinkClicked
        Dim sCSV As String = txtFastMap.Text & "\Shots-round" & txtRound.Text & ".csv"
        Dim sShotJSONFile As String = GetTempFolder() & "\ShotLinkRaw" & txtRound.Text & ".json"
        _sLoadedMsg = ""

        ReadShotLinkJSON(sShotJSONFile, sCSV, txtRound.Text)

    End Sub

    Private Function urlEncode(ByVal sPitVal As String) As String
        urlEncode = System.Web.HttpUtility.UrlEncode(sPitVal)

    End Function
    ''' <summary>
    ''' Builds the point-in-time JSON by hand and URL-encodes it. With round R1 the object is
    ''' {"point_in_time_type":"sim","sim":{"start_pnt_type": "R1","start_datetime":"&lt;start as
    ''' MM/dd/yyyy HH:mm&gt;","current_datetime":"NOW","speed":"100"}}. Only txtSimRound and
    ''' txtSimStart feed into it.
    ''' </summary>
    Private Function sGenPiT() As String
        Dim dtSimtime As Date = ToDate(txtSimStart.Text)
        Dim sPiT As String = "{"
        sPiT = sPiT & Chr(34) & "point_in_time_type" & Chr(34) & ":" & Chr(34) & "sim" & Chr(34) & ","
        sPiT = sPiT & Chr(34) & "sim" & Chr(34) & ":{"
        sPiT = sPiT & Chr(34) & "start_pnt_type" & Chr(34) & ": " & Chr(34) & txtSimRound.Text & Chr(34) & ","
        sPiT = sPiT & Chr(34) & "start_datetime" & Chr(34) & ":" & Chr(34) & dtSimtime.ToString("MM/dd/yyyy HH:mm") & Chr(34) & ","

        sPiT = sPiT & Chr(34) & "current_datetime" & Chr(34) & ":" & Chr(34) & "NOW" & Chr(34) & ","
        sPiT = sPiT & Chr(34) & "speed" & Chr(34) & ":" & Chr(34) & "100" & Chr(34)
        sPiT = sPiT & "}"
        sPiT = sPiT & "}"
        Return urlEncode(sPiT)

    End Function
    ''' <summary>
    ''' Fetches the same shot feed as Timer1 into the same raw file but does not parse it.
    ''' lnkProcess does that.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim sURL As String = txtShots.Text
        sURL = sURL & "format=json"
        sURL = sURL & "&T_ID=" & txtTourID.Text
        sURL = sURL & "&R_ID=" & txtRound.Text
        sURL = sURL & "&C_ID=" & txtCourseID.Text
        If chkSim.Checked Then sURL = sURL & "&PIT=" & sGenPiT()

        Dim sShotJSONFile As String = GetTempFolder() & "\ShotLinkRaw" & txtRound.Text & ".json"
        If myAUTH2WebRequest(sURL, sShotJSONFile) Then
            MessageBox.Show("Shot details received OK!")

        End If
    End Sub

    Private Sub txtShots_TextChanged(sender As Object, e As EventArgs) Handles txtShots.TextChanged

    End Sub

    Private Sub gridRAW_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridRAW.CellContentClick
    End Sub
    Private Sub lnkKeepResorting_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkKeepResorting.LinkClicked
        ' Hiding the link stops ReadShotLinkJSON from re-sorting after each load, until the user
        ' sorts again.
        lnkKeepResorting.Visible = False
    End Sub
    Private Sub gridRAW_Sorted(sender As Object, e As EventArgs) Handles gridRAW.Sorted
        ' Any sort by the user shows the link, which turns on re-sorting after each shot load.
        lnkKeepResorting.Visible = True
    End Sub

    Private Sub txtToken_TextChanged(sender As Object, e As EventArgs) Handles txtToken.TextChanged

    End Sub

    ''' <summary>
    ''' Posts a client-credentials form to txtTokenURL and puts access_token from the JSON reply
    ''' into txtToken, which myAUTH2WebRequest reads on every request. The call waits on .Result on
    ''' the UI thread. A reply without access_token throws inside the Try and returns False, the
    ''' same as a network failure.
    ''' </summary>
    Private Function GetAuthToken() As Boolean
        Dim sClientID As String = txtClient.Text
        Dim sClientSecret As String = txtSecret.Text
        Dim sAuthURL As String = txtTokenURL.Text
        ' The placeholder text stays in txtToken when the request fails, so later feed requests
        ' send it as the token until a renewal succeeds.
        txtToken.Text = "Requesting...."
        txtToken.Refresh()
        pauseForMilliSecs(100)

        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Dim json As Object
        Try
            Using client = New System.Net.Http.HttpClient()
                Dim values As List(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
                values.Add(New KeyValuePair(Of String, String)("grant_type", "client_credentials"))
                values.Add(New KeyValuePair(Of String, String)("client_id", sClientID))
                values.Add(New KeyValuePair(Of String, String)("client_secret", sClientSecret))

                Dim req As System.Net.Http.HttpContent = New System.Net.Http.FormUrlEncodedContent(values)
                req.Headers.ContentType = New System.Net.Http.Headers.MediaTypeHeaderValue("application/x-www-form-urlencoded")
                Dim resp As System.Net.Http.HttpResponseMessage = client.PostAsync(sAuthURL, req).Result
                json = resp.Content.ReadAsStringAsync().Result

                Dim obj = Newtonsoft.Json.JsonConvert.DeserializeObject(json)
                txtToken.Text = obj("access_token").ToString
            End Using
        Catch ex As Exception
            ' A refused or unreachable token request leaves the old age, so Timer2 asks again.
            lblStatus.Text = "token request failed:" & ex.Message
            Return False
        End Try
        Return True


    End Function
    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        GetAuthToken()


    End Sub

    Private Sub LinkLabel7_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        Dim sURL As String = txtPinFeed.Text
        sURL = sURL & "format=json"
        sURL = sURL & "&T_ID=" & txtTourID.Text
        sURL = sURL & "&R_ID=" & txtRound.Text


        Dim sLocationsJSONFile As String = GetTempFolder() & "\Locations" & txtRound.Text & ".json"
        If myAUTH2WebRequest(sURL, sLocationsJSONFile) Then
            MessageBox.Show("Tournament Locations received OK!")

        End If

    End Sub

    Private Sub txtCourseID_TextChanged(sender As Object, e As EventArgs) Handles txtCourseID.TextChanged

    End Sub

    Private Sub btnStartSim_Click(sender As Object, e As EventArgs)
        If MessageBox.Show("Reset Simulation time to NOW", "SRTFeed", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            txtSimStart.Text = StandardDate(Date.Now, True)
        End If

    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        ' Tokens are renewed once they are more than 30 minutes old, and the age moves forward
        ' only on success.
        If Date.Now.Subtract(_dtTokenAge).TotalMinutes > 30 Then
            If GetAuthToken() Then
                _dtTokenAge = Date.Now
            End If
        End If

    End Sub
    ''' <summary>
    ''' With bHideNonSelected set, every unselected row is hidden. Otherwise every unselected row is
    ''' shown again. Selected rows are never touched, so a row hidden earlier and selected since
    ''' stays hidden.
    ''' </summary>
    Private Sub HideShowUnselectedRows(ByVal bHideNonSelected As Boolean)
        gridRAW.SuspendLayout()

        For i = 0 To gridRAW.Rows.Count - 1
            If gridRAW.Rows(i).Selected Then
                ' nothing
            Else
                If bHideNonSelected Then
                    gridRAW.Rows(i).Visible = False

                Else
                    gridRAW.Rows(i).Visible = True


                End If


            End If
        Next

        gridRAW.ResumeLayout(True)
    End Sub

    Private Sub chkOnlyInterest_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnlyHolesOfInterest.CheckedChanged
    End Sub

    Private Sub LinkLabel5_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        SaveSelectedPlayers()
    End Sub

    Private Sub gridPlayersOfInterest_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridPlayersOfInterest.CellContentClick
        ' Column 0 is flipped by hand on each content click. The new tick is saved only when
        ' LinkLabel5 or closing the form calls SaveSelectedPlayers.
        If e.ColumnIndex = 0 Then
            Dim bCurrent As Boolean = GetRowChecked(gridPlayersOfInterest, e.RowIndex, 0)
            If bCurrent Then
                gridPlayersOfInterest.Rows(e.RowIndex).Cells(0).Value = False
            Else
                gridPlayersOfInterest.Rows(e.RowIndex).Cells(0).Value = True
            End If
        End If

    End Sub
End Class
