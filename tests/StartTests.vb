''' <summary>
''' Job 1: start and settings.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartShowsDefaultsAndCloseKeepsEverything()
        ' A new app data folder makes this a first start, so the boxes show their defaults, the
        ' holes list reads 1 to 18 and the temp folder is created.
        NewAppData()
        Dim f As Form1 = StartForm()
        Assert.Equal("10", f.txtRefreshRate.Text)
        Assert.Equal("12", f.txtIgnoreDist.Text)
        Assert.Equal("R1", f.txtSimRound.Text)
        Assert.Equal("100", f.txtSimSpeed.Text)
        Assert.Equal("YOUR_CLIENT_ID", f.txtClient.Text)
        Assert.Equal("YOUR_CLIENT_SECRET", f.txtSecret.Text)
        Assert.NotEqual("", f.txtSimStart.Text)
        Assert.Equal(18, f.chkHolesOfInterest.Items.Count)
        Assert.Equal("1", f.chkHolesOfInterest.Items(0))
        Assert.Equal("18", f.chkHolesOfInterest.Items(17))
        Assert.True(Directory.Exists(pelritoUtils.GetTempFolder()))

        f.txtSynd.Text = "http://127.0.0.1:1/synd?"
        f.txtTourID.Text = "T7"
        f.txtFastMap.Text = Path.GetTempPath()
        f.txtIgnore.Text = "Fringe" & Environment.NewLine & "In The Hole"
        f.txtSimStart.Text = "2021-01-28 09:30:00"
        f.chkHolesOfInterest.SetItemChecked(2, True)
        f.chkHolesOfInterest.SetItemChecked(6, True)
        f.chkOnlyLatestHole.Checked = False
        ' Closing stores the changed boxes and a new form reads them back; the checked indexes 2
        ' and 6 return as the items "3" and "7".
        f.Close()

        Dim g As Form1 = StartForm()
        Assert.Equal("http://127.0.0.1:1/synd?", g.txtSynd.Text)
        Assert.Equal("T7", g.txtTourID.Text)
        Assert.Equal(Path.GetTempPath(), g.txtFastMap.Text)
        Assert.Equal(New String() {"Fringe", "In The Hole"}, g.txtIgnore.Lines)
        Assert.Equal("2021-01-28 09:30:00", g.txtSimStart.Text)
        Assert.Equal(New Object() {"3", "7"}, g.chkHolesOfInterest.CheckedItems.Cast(Of Object).ToArray())
        ' chkOnlyLatestHole is not carried over: it was unchecked before closing and comes back
        ' checked.
        Assert.True(g.chkOnlyLatestHole.Checked)
        g.Close()
    End Sub

End Class
