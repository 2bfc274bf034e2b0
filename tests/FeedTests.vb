''' <summary>
''' Jobs 2-8, 10 and 11 through the window's own links, boxes and timers, against the feed
''' stand-in and its stubs/data.
''' </summary>
Public Class FeedTests
    Implements IClassFixture(Of FeedStandIn)

    ''' <summary>
    ''' xUnit builds one FeedStandIn for the whole class and hands it to each test's constructor, so
    ''' every test here shares that same instance.
    ''' </summary>
    Private ReadOnly _feed As FeedStandIn

    Public Sub New(ByVal feed As FeedStandIn)
        _feed = feed
    End Sub

    Private Function FastMapFile(ByVal f As Form1, ByVal sName As String) As String
        Return File.ReadAllText(Path.Combine(f.txtFastMap.Text, sName))
    End Function

    ''' <summary>
    ''' Counts shot objects by the quoted key "ShotSeq", which the feed writes once per shot.
    ''' Splitting on it gives one more part than there are matches, so a file with 10 shots splits
    ''' into 11 parts and gives 10.
    ''' </summary>
    Private Function ShotsIn(ByVal sFile As String) As Integer
        Return File.ReadAllText(sFile).Split(New String() {"""ShotSeq"""}, StringSplitOptions.None).Length - 1
    End Function

    <Fact>
    Public Sub TokenLinkPutsTheAccessTokenInTheBox()
        Dim f As Form1 = _feed.StartPointedForm()
        Click(f.LinkLabel6)
        ' The feed's tokens are Guid.NewGuid() in "N" format, 32 lowercase hex digits with no
        ' dashes, so this checks that the box holds the bare token and nothing else.
        Assert.Matches("^[0-9a-f]{32}$", f.txtToken.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub RefusedTokenIsAskedForAgainOnTheNextTickThenKeptForHalfAnHour()
        Dim f As Form1 = _feed.StartPointedForm()
        ' An empty client id makes the token service answer 401 invalid_client. The form then
        ' reports the failure in lblStatus and leaves "Requesting...." in the box, so the next
        ' tick must ask again.
        f.txtClient.Text = ""
        Raise(f.Timer2, "OnTick", EventArgs.Empty)
        Assert.Equal("Requesting....", f.txtToken.Text)
        Assert.StartsWith("token request failed:", f.lblStatus.Text)

        f.txtClient.Text = "walkthrough"
        Raise(f.Timer2, "OnTick", EventArgs.Empty)
        Dim sToken As String = f.txtToken.Text
        Assert.Matches("^[0-9a-f]{32}$", sToken)
        ' A third tick, with a token already held, must not fetch another. Each request yields a
        ' fresh Guid, so any new request would change the box.
        Raise(f.Timer2, "OnTick", EventArgs.Empty)
        Assert.Equal(sToken, f.txtToken.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub TournamentDetailsGivePlayersAndPairingsOfTheRound()
        Dim f As Form1 = _feed.StartPointedForm()
        Click(f.LinkLabel6)
        Click(f.LinkRefreshTee)
        ' The tournament's details feed is saved as Synd.xml in the temp folder, and LinkLabel2
        ' then turns it into players1.csv.
        Assert.True(File.Exists(Path.Combine(GetTempFolder(), "Synd.xml")))

        Click(f.LinkLabel2)
        Assert.Equal("Complete (8 total players)", f.lblStatus.Text)
        ' Each player line holds the ID, family name and given name, then a short name made of the
        ' given name's first letter plus the family name (Peter Adams gives PAdams). The final
        ' empty element makes the file end with a newline.
        Assert.Equal(String.Join(Environment.NewLine, "PlayerID,Family Name,Given Name,SHORT NAME",
            "20487,Adams,Peter,PAdams", "23321,Baxter,Colin,CBaxter", "21900,Chen,Wei,WChen",
            "22315,Duarte,Luis,LDuarte", "32000,Evans,Mark,MEvans", "24100,Fischer,Jan,JFischer",
            "25010,Gray,Tom,TGray", "26020,Hale,Ian,IHale", ""), FastMapFile(f, "players1.csv"))

        Click(f.LinkLabel3)
        ' There is one line per group: its number, then its player IDs. Group 103 has two players,
        ' so its line has one field fewer than the header.
        Assert.Equal(String.Join(Environment.NewLine, "Pairings#,Player1,Player2,Player3",
            "101,20487,23321,21900", "102,22315,32000,24100", "103,25010,26020", ""), FastMapFile(f, "pairings1.csv"))

        WhileClosingMessages(Sub() f.txtRound.Text = "2")
        Click(f.LinkLabel2)
        ' A player with no given name gets the family name alone as short name.
        Assert.Contains("27030,Ito,,Ito" & Environment.NewLine, FastMapFile(f, "players2.csv"))
        f.Close()
    End Sub

    <Fact>
    Public Sub FeedWithoutTokenIsReportedAndWritesNothing()
        Dim f As Form1 = _feed.StartPointedForm()
        ' A token the feed never issued fails its Bearer check, so every feed answers 401
        ' invalid_token.
        f.txtToken.Text = "not-issued"
        Dim iBoxes As Integer = WhileClosingMessages(Sub() Click(f.LinkRefreshTee))
        ' The refusal is reported in exactly one message box, and no Synd.xml is left in the temp
        ' folder.
        Assert.Equal(1, iBoxes)
        Assert.False(File.Exists(Path.Combine(GetTempFolder(), "Synd.xml")))
        f.Close()
    End Sub

    <Fact>
    Public Sub LocationsGiveTeesAndPinsOfTheRoundAndCourse()
        Dim f As Form1 = _feed.StartPointedForm()
        Click(f.LinkLabel6)
        Click(f.LinkLabel7)
        Assert.True(File.Exists(Path.Combine(GetTempFolder(), "Locations1.json")))

        Click(f.LinkLabel4)
        ' Tee and pin lines carry the hole number and x, y and z written with six decimals (12.5
        ' becomes 12.500000), which is one value more than the header names.
        Assert.Equal("Complete (3 total holes)", f.lblStatus.Text)
        Assert.Equal(String.Join(Environment.NewLine, "Hole,TeeX(ShotLink),TeeY(ShotLink)",
            "1,0.000000,0.000000,0.000000", "2,12.500000,-4.250000,1.100000", "3,-8.000000,6.750000,0.500000", ""), FastMapFile(f, "Tees1.csv"))
        Assert.Equal(String.Join(Environment.NewLine, "Hole,PinX(ShotLink),PinY(ShotLink)",
            "1,98.131030,223.325300,-61.608200", "2,310.402100,95.770000,-3.420000", "3,150.250000,40.125000,2.000000", ""), FastMapFile(f, "Pins1.csv"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ShotFeedOfTheRoundAndCourseIsSaved()
        Dim f As Form1 = _feed.StartPointedForm()
        Click(f.LinkLabel6)
        Click(f.LinkLabel1)
        Dim sRaw As String = Path.Combine(GetTempFolder(), "ShotLinkRaw1.json")
        ' The shot answer is cut to the queried round and course, so the saved file holds 10 shots
        ' and none from a player whose shots lie elsewhere.
        Assert.Equal(10, ShotsIn(sRaw))
        Assert.DoesNotContain("Duarte", File.ReadAllText(sRaw))
        f.Close()
    End Sub

    <Fact>
    Public Sub AutoRefreshFetchesAndProcessesAtZeroThenCountsDownAgain()
        Dim f As Form1 = _feed.StartPointedForm()
        Click(f.LinkLabel6)
        f.chkAuto.Checked = True
        Assert.True(f.lblRemain.Visible)

        ' A single tick with auto refresh on fetches and processes at once and leaves Timer1
        ' running. The next tick only counts down, showing 9 seconds left.
        Raise(f.Timer1, "OnTick", EventArgs.Empty)
        Assert.StartsWith("Complete (3 total players / ", f.lblStatus.Text)
        Assert.True(File.Exists(Path.Combine(f.txtFastMap.Text, "Shots-round1.csv")))
        Assert.True(f.Timer1.Enabled)
        Raise(f.Timer1, "OnTick", EventArgs.Empty)
        Assert.Equal("(9secs to refresh)", f.lblRemain.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub AutoRefreshStopsWhenTheFeedRefuses()
        Dim f As Form1 = _feed.StartPointedForm()
        f.txtToken.Text = "not-issued"
        f.chkAuto.Checked = True
        ' With a refused token, the tick stops Timer1 and processes nothing, so gridRAW stays
        ' empty.
        Raise(f.Timer1, "OnTick", EventArgs.Empty)
        Assert.False(f.Timer1.Enabled)
        Assert.Equal(0, f.gridRAW.Rows.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub SimulateAsksForThePointInTimeReplay()
        Dim f As Form1 = _feed.StartPointedForm()
        Click(f.LinkLabel6)
        ' The sim start is five minutes back. At speed 100 the feed scales elapsed time by 100/100
        ' = 1, so the replay reaches 300 seconds past the round's first shot. That should give at
        ' least the first shot but not all 10.
        f.txtSimStart.Text = StandardDate(Date.Now.AddMinutes(-5), True)
        f.chkSim.Checked = True
        Click(f.LinkLabel1)
        Dim iReplayed As Integer = ShotsIn(Path.Combine(GetTempFolder(), "ShotLinkRaw1.json"))
        Assert.InRange(iReplayed, 1, 9)
        f.Close()
    End Sub

End Class
