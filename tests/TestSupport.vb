Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts Form1 the way the program does, with the application data folder pointed at a new
''' temporary folder, and reaches its private handlers the way the window's events do.
''' </summary>
Public Module TestSupport

    ''' <summary>
    ''' A fresh, empty application data folder for this process from now on.
    ''' </summary>
    Public Function NewAppData() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "syveLorTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sDir)
        Return sDir
    End Function

    ''' <summary>
    ''' Shows a new Form1, which runs Form1_Load; Timer2 is stopped so that no token request
    ''' starts by itself in the middle of a test.
    ''' </summary>
    Public Function StartForm() As Form1
        Dim f As New Form1()
        WhileClosingMessages(Sub() f.Show())
        f.Timer2.Enabled = False
        Return f
    End Function

    ''' <summary>
    ''' Raises a control's own event method (OnLinkClicked, OnTick, ...), so the handler that
    ''' the window joins to it runs.
    ''' </summary>
    Public Sub Raise(ByVal oControl As Object, ByVal sOnMethod As String, ByVal e As EventArgs)
        Dim m As MethodInfo = oControl.GetType().GetMethod(sOnMethod, BindingFlags.Instance Or BindingFlags.NonPublic)
        WhileClosingMessages(Sub() m.Invoke(oControl, New Object() {e}))
    End Sub

    Public Sub Click(ByVal oLink As LinkLabel)
        Raise(oLink, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(oLink.Links(0)))
    End Sub

    ''' <summary>
    ''' Runs a private member of the form, for the parts that no control event reaches.
    ''' </summary>
    Public Function CallPrivate(ByVal f As Form1, ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Dim m As MethodInfo = GetType(Form1).GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic)
        Return m.Invoke(f, args)
    End Function

    ''' <summary>
    ''' Runs the action while a timer answers every message box that it opens, and returns how
    ''' many were answered.
    ''' </summary>
    Public Function WhileClosingMessages(ByVal a As Action) As Integer
        Dim iClosed As Integer = 0
        Dim oTimer As New Timer()
        oTimer.Interval = 50
        AddHandler oTimer.Tick, Sub()
                                     For Each oForm As Form In Application.OpenForms
                                         If oForm.Modal Then
                                             oForm.Close()
                                             iClosed += 1
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        oTimer.Start()
        Try
            a()
        Finally
            oTimer.Stop()
            oTimer.Dispose()
        End Try
        Return iClosed
    End Function

End Module

''' <summary>
''' The feed stand-in of stubs/FeedServer, started on a free loopback port with stubs/data, and
''' a form pointed at it the way the README walk-through fills the fields.
''' </summary>
Public Class FeedStandIn
    Implements IDisposable

    Private ReadOnly _server As Process
    Public ReadOnly Url As String

    Public Sub New()
        Dim oFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oFree.Start()
        Dim iPort As Integer = CType(oFree.LocalEndpoint, Net.IPEndPoint).Port
        oFree.Stop()
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(sDir, "stubs"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim oInfo As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FeedServer.exe") & """ " & iPort & " """ & Path.Combine(sDir, "stubs", "data") & """")
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardOutput = True
        _server = Process.Start(oInfo)
        _server.StandardOutput.ReadLine() ' it says where it listens once it does
        Url = "http://127.0.0.1:" & iPort & "/"
    End Sub

    ''' <summary>
    ''' A started Form1 with the stand-in's URLs, client, tournament 100, course 4, round 1 and a
    ''' new FastMap folder.
    ''' </summary>
    Public Function StartPointedForm() As Form1
        NewAppData()
        Dim f As Form1 = StartForm()
        f.txtTokenURL.Text = Url & "token"
        f.txtSynd.Text = Url & "details?"
        f.txtPinFeed.Text = Url & "locations?"
        f.txtShots.Text = Url & "shots?"
        f.txtClient.Text = "walkthrough"
        f.txtSecret.Text = "s3cret"
        f.txtTourID.Text = "100"
        f.txtCourseID.Text = "4"
        f.txtFastMap.Text = Path.Combine(Environment.GetEnvironmentVariable("XDG_CONFIG_HOME"), "FastMap")
        Directory.CreateDirectory(f.txtFastMap.Text)
        WhileClosingMessages(Sub() f.txtRound.Text = "1")
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Kill()
        _server.WaitForExit()
    End Sub

End Class
