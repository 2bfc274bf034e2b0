Imports Newtonsoft.Json.Linq

''' <summary>
''' Jobs 9 and 12-15: "Process" on shot files written here, with the players of round 1 loaded
''' from the FastMap folder.
''' </summary>
Public Class ShotTests

    ''' <summary>
    ''' A shot feed of round 1, course 4, from lines "PlrNbr,hole,ShotSeq,ToLoc,HH:mm:ss,X,Y,Z,
    ''' InHole,DtpAfterShot", players and holes in the order given.
    ''' </summary>
    Private Function ShotFeed(ByVal ParamArray shots() As String) As String
        ' Builds the same nesting as the feed's shot answer (shotdetails, years, tournaments,
        ' rounds, players, courses, holes, shots) for tournament 100, round 1, course 4 and year
        ' 2021. GroupBy keeps first-seen order, so players and holes follow the order of the lines
        ' given. Each time gets the date 2021-01-28 and ".000" milliseconds.
        Dim players As New JArray()
        For Each byPlayer In shots.Select(Function(s) s.Split(","c)).GroupBy(Function(p) p(0))
            Dim holes As New JArray()
            For Each byHole In byPlayer.GroupBy(Function(p) p(1))
                holes.Add(New JObject(New JProperty("hole", byHole.Key), New JProperty("shots", New JArray(byHole.Select(Function(p) New JObject(
                    New JProperty("ShotSeq", p(2)), New JProperty("ToLoc", p(3)), New JProperty("TimeStamp", "2021-01-28 " & p(4) & ".000"),
                    New JProperty("XCord", p(5)), New JProperty("YCord", p(6)), New JProperty("ZCord", p(7)),
                    New JProperty("InHole", p(8)), New JProperty("DtpAfterShot", p(9))))))))
            Next
            players.Add(New JObject(New JProperty("PlrNbr", byPlayer.Key), New JProperty("LstNam", ""),
                New JProperty("courses", New JArray(New JObject(New JProperty("CrsNum", "4"), New JProperty("holes", holes))))))
        Next
        Dim tournament As New JObject(New JProperty("TrnNbr", "100"), New JProperty("rounds", New JArray(New JObject(New JProperty("round", "1"), New JProperty("players", players)))))
        Dim year As New JObject(New JProperty("year", "2021"), New JProperty("tournaments", New JArray(tournament)))
        ' Unlike the feed's answer, this one has no top-level timestamp.
        Return New JObject(New JProperty("shotdetails", New JArray(New JObject(New JProperty("years", New JArray(year)))))).ToString()
    End Function

    ''' <summary>
    ''' A started form whose round 1 players come from players1.csv, with the given IDs followed.
    ''' </summary>
    Private Function StartWithPlayers(ByVal ParamArray followed() As String) As Form1
        ' A new app data folder gives the form a first start, as in StartTests, so followed
        ' players and settings from other tests do not carry over.
        Dim sAppData As String = NewAppData()
        Dim f As Form1 = StartForm()
        f.txtFastMap.Text = Path.Combine(sAppData, "FastMap")
        Directory.CreateDirectory(f.txtFastMap.Text)
        ' players1.csv has to exist before txtRound is set to 1; the players grid then holds these
        ' four players, as the follow test checks.
        File.WriteAllLines(Path.Combine(f.txtFastMap.Text, "players1.csv"), {"PlayerID,Family Name,Given Name,SHORT NAME",
            "20487,Adams,Peter,PAdams", "23321,Baxter,Colin,CBaxter", "21900,Chen,Wei,WChen", "25010,Gray,Tom,TGray"})
        f.txtRound.Text = "1"
        For i = 0 To f.gridPlayersOfInterest.Rows.Count - 1
            ' Cell 1 holds the player ID. Following goes through the grid's click, not by setting
            ' cell 0 directly.
            If followed.Contains(f.gridPlayersOfInterest.Rows(i).Cells(1).Value.ToString()) Then ClickFollow(f, i)
        Next
        Return f
    End Function

    Private Sub ClickFollow(ByVal f As Form1, ByVal iRow As Integer)
        ' A content click on column 0 toggles following, so two clicks on one row leave it
        ' unfollowed.
        Raise(f.gridPlayersOfInterest, "OnCellContentClick", New DataGridViewCellEventArgs(0, iRow))
    End Sub

    Private Sub Process(ByVal f As Form1, ByVal sFeed As String)
        ' Writes the feed where LinkLabel1 saves a fetched one, so Process reads this text and no
        ' feed server is needed.
        File.WriteAllText(Path.Combine(GetTempFolder(), "ShotLinkRaw1.json"), sFeed)
        Click(f.lnkProcess)
    End Sub

    ''' <summary>
    ''' Each grid row as "player/hole/shot", with "*" after the selected ones.
    ''' </summary>
    Private Function GridShots(ByVal f As Form1) As String()
        ' Cells 0, 2 and 4 hold the player ID, hole and shot number, as row 0 in the first test
        ' shows.
        Return f.gridRAW.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("/", r.Cells(0).Value, r.Cells(2).Value, r.Cells(4).Value) & If(r.Selected, "*", "")).ToArray()
    End Function

    Private Function ShotCsv(ByVal f As Form1) As String()
        Return File.ReadAllLines(Path.Combine(f.txtFastMap.Text, "Shots-round1.csv"))
    End Function

    <Fact>
    Public Sub ProcessAddsNewShotsAndWritesTheSelectedOnes()
        Dim f As Form1 = StartWithPlayers("20487", "23321")
        f.chkOnlyHolesOfInterest.Checked = False
        f.chkOnlyLatestHole.Checked = False
        f.chkHolesOfInterest.SetItemChecked(0, True)
        f.chkHolesOfInterest.SetItemChecked(1, True)
        Dim sFeed As String = ShotFeed(
            "20487,1,1,Fairway,10:00:05,60.12,150.33,-20.1,N,2900",
            "20487,1,2,Green,10:04:10,97.01,221.9,-61.5,N,240",
            "20487,3,1,Fairway,10:30:00,20.5,60.25,-1.75,N,5400",
            "33321,2,1,Rough,10:13:00,55.4,160.2,-22,N,4000",
            "21900,1,1,Fairway,10:01:00,50,140,-20,N,3000")
        Process(f, sFeed)
        ' Both players are followed, holes 1 and 2 are checked and both load filters are off. All
        ' five shots are new, but only two are of interest, and only those two reach
        ' Shots-round1.csv.
        Assert.Equal("Complete (3 total players / 5 new shots / 2 new shots of interest)", f.lblStatus.Text)
        Assert.Equal({"20487/1/1*", "20487/1/2", "20487/3/1", "23321/2/1*", "21900/1/1"}, GridShots(f))
        Assert.Equal(New Object() {"20487", "Peter Adams", "1", "", "1", "Fairway", "10:00:05", "10:00:05,1,1,,20487,Adams,Peter,1,60.12,150.33,-20.1"},
            f.gridRAW.Rows(0).Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value).ToArray())
        ' A CSV line holds the time, round, hole, an empty field, the ID, family name, given name,
        ' shot number and x, y, z. For example, the first shot gives
        ' 10:00:05,1,1,,20487,Adams,Peter,1,60.12,150.33,-20.1.
        Assert.Equal({"10:00:05,1,1,,20487,Adams,Peter,1,60.12,150.33,-20.1", "10:13:00,1,2,,23321,Baxter,Colin,1,55.4,160.2,-22"}, ShotCsv(f))

        ' Processing the same feed again adds nothing, because shots already in the grid are
        ' recognised, so rows and CSV lines stay at 5 and 2.
        Process(f, sFeed)
        Assert.Equal("Complete (3 total players / 0 new shots / 0 new shots of interest)", f.lblStatus.Text)
        Assert.Equal(5, f.gridRAW.Rows.Count)
        Assert.Equal(2, ShotCsv(f).Length)
        f.Close()
    End Sub

    <Fact>
    Public Sub SameShotNumberAtOtherCoordinatesComesInAsNinePlusNumberASecondLater()
        Dim f As Form1 = StartWithPlayers("20487")
        Process(f, ShotFeed("20487,1,1,Fairway,10:00:05,60.12,150.33,-20.1,N,2900"))
        ' The second feed repeats shot 1 and adds another shot 1 at other coordinates. The repeat
        ' is dropped, and the other comes in as shot 91 with its time 10:00:05 moved to 10:00:06
        ' in the CSV.
        Process(f, ShotFeed("20487,1,1,Fairway,10:00:05,60.12,150.33,-20.1,N,2900", "20487,1,1,Fairway,10:00:05,61,151,-20,N,2800"))
        Assert.Equal({"20487/1/1*", "20487/1/91*"}, GridShots(f))
        Assert.Equal("10:00:06,1,1,,20487,Adams,Peter,91,61,151,-20", ShotCsv(f)(1))
        f.Close()
    End Sub

    <Fact>
    Public Sub EmptyShotFeedIsReadAsNoShots()
        Dim f As Form1 = StartWithPlayers()
        ' This is the body the feed sends when it has no shot ("shotdetails": with no value), and
        ' it must be read as zero players rather than fail.
        Process(f, "{""timestamp"":""2021-02-05 13:52:08"",""shotdetails"":}")
        Assert.Equal("Complete (0 total players / 0 new shots / 0 new shots of interest)", f.lblStatus.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub FollowedPlayersAreSavedAndComeBackWithTheRound()
        Dim f As Form1 = StartWithPlayers()
        Assert.Equal(4, f.gridPlayersOfInterest.Rows.Count)
        ' Row 0 is followed and then unfollowed, and row 1 is followed, so LinkLabel5 saves only
        ' 23321, each ID ended by "|".
        ClickFollow(f, 0)
        ClickFollow(f, 0)
        ClickFollow(f, 1)
        Click(f.LinkLabel5)
        Assert.Equal("23321|", File.ReadAllText(Path.Combine(GetMyDaldarixFolder(), "PlayersOfInterest.txt")))
        f.Close()

        ' A new form on the same app data brings back the followed flags from
        ' PlayersOfInterest.txt, so only the second row, 23321, is checked.
        Dim g As Form1 = StartForm()
        Assert.Equal(New Object() {False, True, False, False}, g.gridPlayersOfInterest.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value).ToArray())
        g.Close()
    End Sub

    <Fact>
    Public Sub LoadFiltersAndIgnoreAreasDropShots()
        Dim f As Form1 = StartWithPlayers("20487", "25010")
        ' Only hole 2 is checked, 20487 and 25010 are followed, and Fringe and In The Hole are
        ' ignored. Of the six shots only 20487's shot 3 on hole 2 is expected; each of the others
        ' is on an unchecked hole, comes from the unfollowed 21900, ends in Fringe, or is the shot
        ' with InHole Y.
        f.chkHolesOfInterest.SetItemChecked(1, True)
        f.txtIgnore.Text = "Fringe" & Environment.NewLine & "In The Hole"
        Process(f, ShotFeed(
            "20487,1,1,Fairway,10:00:05,60.12,150.33,-20.1,N,2900",
            "20487,2,1,Fringe,10:12:00,200.5,60.25,-1.75,N,700",
            "20487,2,2,Green,10:14:00,301,92.1,-3.3,Y,",
            "20487,2,3,Green,10:16:00,300,91,-3.2,N,900",
            "21900,2,1,Fairway,10:13:00,190.2,55.7,-1.2,N,6100",
            "25010,5,1,Fairway,10:20:00,80.5,205,-58,N,1500"))
        Assert.Equal({"20487/2/3*"}, GridShots(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub SortedGridKeepsNewShotsSortedUntilKeepResortingIsClicked()
        Dim f As Form1 = StartWithPlayers("20487")
        f.chkOnlyLatestHole.Checked = False
        Dim shots As New List(Of String) From {"20487,1,1,Fairway,10:00:05,60.12,150.33,-20.1,N,2900", "20487,1,2,Green,10:04:10,97.01,221.9,-61.5,N,940"}
        Process(f, ShotFeed(shots.ToArray()))
        ' Sorting newest first on column 6, the time, makes lnkKeepResorting show. New shots then
        ' go to their sorted place, so 2/1 lands on top.
        f.gridRAW.Sort(f.gridRAW.Columns(6), System.ComponentModel.ListSortDirection.Descending)
        Assert.True(f.lnkKeepResorting.Visible)

        shots.Add("20487,2,1,Fairway,10:12:00,200.5,60.25,-1.75,N,5400")
        Process(f, ShotFeed(shots.ToArray()))
        Assert.Equal({"20487/2/1*", "20487/1/2*", "20487/1/1*"}, GridShots(f))

        ' Once clicked, the link hides, and the next new shot is added at the bottom even though
        ' it is the latest.
        Click(f.lnkKeepResorting)
        Assert.False(f.lnkKeepResorting.Visible)
        shots.Add("20487,2,2,Green,10:16:00,301,92.1,-3.3,N,900")
        Process(f, ShotFeed(shots.ToArray()))
        Assert.Equal({"20487/2/1*", "20487/1/2*", "20487/1/1*", "20487/2/2*"}, GridShots(f))
        f.Close()
    End Sub

End Class
