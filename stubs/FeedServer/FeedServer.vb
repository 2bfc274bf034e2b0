' Stand-in for the shot-tracking feed service and its OAuth token service, which cannot be
' reached from here. It listens on 127.0.0.1 only and serves the tournaments of a data folder:
'   FeedServer.exe PORT DATAFOLDER
' DATAFOLDER\<T_ID>\ holds groups.csv, locations.csv and shots.csv; each answer below is cut from
' them for the query that Form1 builds.
'   POST /token       grant_type=client_credentials, client_id, client_secret -> {"access_token":...}
'   GET  /details?    T_ID                      -> rounds, segments, groups, players
'   GET  /locations?  T_ID, R_ID                -> the tournament, with that round's courses and holes
'   GET  /shots?      T_ID, R_ID, C_ID [, PIT]  -> that round's and course's shots
' The feeds answer 401 without "Authorization: Bearer <a token issued here>".
Imports System.Globalization
Imports System.Net
Imports System.Web
Imports Newtonsoft.Json.Linq

Module FeedServer

    Private ReadOnly _issued As New HashSet(Of String)
    Private _sData As String

    Sub Main(ByVal args() As String)
        _sData = args(1)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("feed stand-in on http://127.0.0.1:" & args(0) & "/ serving " & _sData)
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Answer(ctx)
            Catch ex As Exception
                Send(ctx, 500, New JObject(New JProperty("error", ex.Message)).ToString())
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal ctx As HttpListenerContext)
        Dim sPath As String = ctx.Request.Url.AbsolutePath.Trim("/"c)
        Console.WriteLine(ctx.Request.HttpMethod & " " & ctx.Request.Url.PathAndQuery)
        If sPath = "token" Then
            Dim form = HttpUtility.ParseQueryString(New StreamReader(ctx.Request.InputStream).ReadToEnd())
            ' Any non-empty client_id and client_secret are granted a token here, whereas an OAuth
            ' client-credentials service grants one only to credentials registered with it; only
            ' an empty value or a grant_type other than client_credentials is refused.
            If form("grant_type") <> "client_credentials" OrElse String.IsNullOrEmpty(form("client_id")) OrElse String.IsNullOrEmpty(form("client_secret")) Then
                Send(ctx, 401, "{""error"":""invalid_client""}")
                Return
            End If
            Dim sToken As String = Guid.NewGuid().ToString("N")
            _issued.Add(sToken)
            Send(ctx, 200, New JObject(New JProperty("access_token", sToken), New JProperty("token_type", "bearer"), New JProperty("expires_in", 1800)).ToString())
            Return
        End If

        Dim sAuth As String = If(ctx.Request.Headers("Authorization"), "")
        If Not (sAuth.StartsWith("Bearer ") AndAlso _issued.Contains(sAuth.Substring(7))) Then
            Send(ctx, 401, "{""error"":""invalid_token""}")
            Return
        End If
        Dim query = HttpUtility.ParseQueryString(ctx.Request.Url.Query)
        Dim sFolder As String = Path.Combine(_sData, If(query("T_ID"), ""))
        If query("T_ID") = "" OrElse Not Directory.Exists(sFolder) Then
            Send(ctx, 404, "{""error"":""unknown tournament""}")
            Return
        End If
        Select Case sPath
            Case "details"
                Send(ctx, 200, Details(ReadCsv(Path.Combine(sFolder, "groups.csv"))).ToString())
            Case "locations"
                Send(ctx, 200, Locations(ReadCsv(Path.Combine(sFolder, "locations.csv")), query("T_ID"), query("R_ID")).ToString())
            Case "shots"
                Send(ctx, 200, Shots(ReadCsv(Path.Combine(sFolder, "shots.csv")), query("T_ID"), query("R_ID"), query("C_ID"), query("PIT")))
            Case Else
                Send(ctx, 404, "{""error"":""no such feed""}")
        End Select
    End Sub

    Private Sub Send(ByVal ctx As HttpListenerContext, ByVal iStatus As Integer, ByVal sBody As String)
        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes(sBody)
        ctx.Response.StatusCode = iStatus
        ctx.Response.ContentType = "application/json; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    ''' <summary>
    ''' The rows of a CSV file with a header line, each as header name to value.
    ''' </summary>
    Private Function ReadCsv(ByVal sFile As String) As List(Of Dictionary(Of String, String))
        Dim lines() As String = File.ReadAllLines(sFile).Where(Function(l) l.Trim() <> "").ToArray()
        Dim names() As String = lines(0).Split(","c)
        Dim rows As New List(Of Dictionary(Of String, String))
        For Each sLine In lines.Skip(1)
            Dim values() As String = sLine.Split(","c)
            Dim row As New Dictionary(Of String, String)
            For i = 0 To names.Length - 1
                row(names(i)) = If(i < values.Length, values(i), "")
            Next
            rows.Add(row)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' A JSON object of the row's named fields, as the feed's strings.
    ''' </summary>
    Private Function Pick(ByVal row As Dictionary(Of String, String), ByVal ParamArray names() As String) As JObject
        Return New JObject(names.Select(Function(n) New JProperty(n, row(n))))
    End Function

    Private Function Details(ByVal rows As List(Of Dictionary(Of String, String))) As JArray
        Dim result As New JArray()
        For Each roundRows In rows.GroupBy(Function(r) r("RndNum"))
            Dim segments As New JArray()
            For Each seg In roundRows.GroupBy(Function(r) r("SegNum"))
                Dim groups As New JArray()
                For Each grp In seg.GroupBy(Function(r) r("GrpNum"))
                    groups.Add(New JObject(New JProperty("GrpNum", grp.Key), New JProperty("NumberOfPlayers", grp.Count().ToString()),
                        New JProperty("players", New JArray(grp.Select(Function(r) Pick(r, "PID", "LName", "FName"))))))
                Next
                segments.Add(New JObject(New JProperty("SegNum", seg.Key), New JProperty("NumberOfGroups", groups.Count.ToString()), New JProperty("groups", groups)))
            Next
            result.Add(New JObject(New JProperty("RndNum", roundRows.Key), New JProperty("segments", segments)))
        Next
        Return result
    End Function

    Private Function Locations(ByVal rows As List(Of Dictionary(Of String, String)), ByVal sTourID As String, ByVal sRound As String) As JArray
        Dim result As New JArray()
        Dim inRound = rows.Where(Function(r) r("round_number") = sRound).ToList()
        If inRound.Count = 0 Then Return result
        Dim courses As New JArray()
        For Each course In inRound.GroupBy(Function(r) r("course_number"))
            courses.Add(New JObject(New JProperty("course_name", course.First()("course_name")), New JProperty("course_number", course.Key),
                New JProperty("holes", New JArray(course.Select(Function(r) Pick(r, "hole_number", "tee_x", "tee_y", "tee_z", "pin_x", "pin_y", "pin_z"))))))
        Next
        Dim rounds As New JArray(New JObject(New JProperty("round_number", sRound), New JProperty("courses", courses)))
        result.Add(New JObject(New JProperty("tournament_id", sTourID), New JProperty("rounds", rounds)))
        Return result
    End Function

    Private Function ShotTime(ByVal row As Dictionary(Of String, String)) As Date
        Return Date.ParseExact(row("TimeStamp"), "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The round's and course's shots. With a PIT it is a replay: only shots no later than the
    ''' round's first shot plus the time since start_datetime, scaled by speed/100. With no shot
    ''' to send, the feed sends its empty form, "shotdetails": with no value.
    ''' </summary>
    Private Function Shots(ByVal rows As List(Of Dictionary(Of String, String)), ByVal sTourID As String, ByVal sRound As String, ByVal sCourse As String, ByVal sPiT As String) As String
        Dim inRound = rows.Where(Function(r) r("round") = sRound).ToList()
        Dim sent = inRound.Where(Function(r) r("CrsNum") = sCourse).ToList()
        If sPiT <> "" AndAlso inRound.Count > 0 Then
            Dim sim As JObject = JObject.Parse(sPiT)("sim")
            Dim dtStart As Date = Date.ParseExact(sim("start_datetime").ToString(), "MM/dd/yyyy HH:mm", CultureInfo.InvariantCulture)
            Dim dSpeed As Double = Double.Parse(sim("speed").ToString(), CultureInfo.InvariantCulture) / 100
            Dim dtUpTo As Date = inRound.Min(Function(r) ShotTime(r)).AddSeconds(Date.Now.Subtract(dtStart).TotalSeconds * dSpeed)
            sent = sent.Where(Function(r) ShotTime(r) <= dtUpTo).ToList()
        End If
        Dim sNow As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        If sent.Count = 0 Then Return "{""timestamp"":""" & sNow & """,""shotdetails"":}"

        Dim players As New JArray()
        For Each player In sent.GroupBy(Function(r) r("PlrNbr"))
            Dim courses As New JArray()
            For Each course In player.GroupBy(Function(r) r("CrsNum"))
                Dim holes As New JArray()
                For Each hole In course.GroupBy(Function(r) r("hole"))
                    holes.Add(New JObject(New JProperty("hole", hole.Key),
                        New JProperty("shots", New JArray(hole.Select(Function(r) Pick(r, "ShotSeq", "ToLoc", "TimeStamp", "XCord", "YCord", "ZCord", "InHole", "DtpAfterShot"))))))
                Next
                courses.Add(New JObject(New JProperty("CrsNum", course.Key), New JProperty("holes", holes)))
            Next
            players.Add(New JObject(New JProperty("PlrNbr", player.Key), New JProperty("LstNam", player.First()("LstNam")), New JProperty("courses", courses)))
        Next
        Dim tournament As New JObject(New JProperty("TrnNbr", sTourID), New JProperty("rounds", New JArray(New JObject(New JProperty("round", sRound), New JProperty("players", players)))))
        Dim year As New JObject(New JProperty("year", sent(0)("TimeStamp").Substring(0, 4)), New JProperty("tournaments", New JArray(tournament)))
        Return New JObject(New JProperty("timestamp", sNow), New JProperty("shotdetails", New JArray(New JObject(New JProperty("years", New JArray(year)))))).ToString()
    End Function

End Module
