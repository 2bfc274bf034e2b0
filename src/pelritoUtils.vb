Imports System.IO
Imports System.Globalization

''' <summary>
''' Helpers Form1 calls for numbers, dates, CSV fields, files, pauses, starting other programs,
''' its folders and the settings that last from one run to the next.
''' </summary>
Public Module pelritoUtils

    ''' <summary>
    ''' Feed numbers use "." as decimal point; "" or text that is no number gives 0.
    ''' </summary>
    Public Function ToDouble(ByVal s As String) As Double
        Dim d As Double = 0
        Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d)
        Return d
    End Function

    ''' <summary>
    ''' Whole part of the number in s; "" or text that is no number gives 0.
    ''' </summary>
    Public Function ToInt(ByVal s As String) As Integer
        Return CInt(Math.Truncate(ToDouble(s)))
    End Function

    ''' <summary>
    ''' "yyyy-MM-dd HH:mm:ss", or "yyyy-MM-dd" without the time; ToDate reads either back.
    ''' </summary>
    Public Function StandardDate(ByVal d As Date, ByVal bWithTime As Boolean) As String
        Return d.ToString(If(bWithTime, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"), CultureInfo.InvariantCulture)
    End Function

    Public Function ToDate(ByVal s As String) As Date
        Dim d As Date = Date.MinValue
        Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
        Return d
    End Function

    ''' <summary>
    ''' Zero-based field of sLine; "" where the line has fewer fields.
    ''' </summary>
    Public Function getCSVField(ByVal iIndex As Integer, ByVal sLine As String, ByVal sSeparator As String) As String
        Dim sParts() As String = sLine.Split(New String() {sSeparator}, StringSplitOptions.None)
        If iIndex < sParts.Length Then Return sParts(iIndex)
        Return ""
    End Function

    Public Sub WriteCompleteFile(ByVal sFile As String, ByVal sText As String)
        File.WriteAllText(sFile, sText)
    End Sub

    ''' <summary>
    ''' "" where the file does not exist.
    ''' </summary>
    Public Function ReadCompleteFile(ByVal sFile As String) As String
        If Not File.Exists(sFile) Then Return ""
        Return File.ReadAllText(sFile)
    End Function

    Public Function ReadAllLines(ByVal sFile As String) As List(Of String)
        Return New List(Of String)(File.ReadAllLines(sFile))
    End Function

    Public Sub CopyFile(ByVal sSource As String, ByVal sTarget As String)
        File.Copy(sSource, sTarget, True)
    End Sub

    ''' <summary>
    ''' Waits while the window keeps handling its messages, so text set just before shows.
    ''' </summary>
    Public Sub pauseForSecs(ByVal dSecs As Double)
        Dim dtEnd As Date = Date.Now.AddSeconds(dSecs)
        Do While Date.Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub pauseForMilliSecs(ByVal iMilliSecs As Integer)
        pauseForSecs(iMilliSecs / 1000)
    End Sub

    ''' <summary>
    ''' Starts sApp with sArgs. bWait waits for it to end, bHidden starts it with no window and
    ''' bMaximised with a full-screen one. A program that cannot be started is only reported on the
    ''' console, so the job that called this goes on.
    ''' </summary>
    Public Sub StartNewApp(ByVal sApp As String, ByVal sArgs As String, ByVal bWait As Boolean, ByVal bHidden As Boolean, ByVal bMaximised As Boolean)
        Try
            Dim oInfo As New ProcessStartInfo(sApp, """" & sArgs & """")
            oInfo.UseShellExecute = False
            If bHidden Then
                oInfo.CreateNoWindow = True
                oInfo.WindowStyle = ProcessWindowStyle.Hidden
            ElseIf bMaximised Then
                oInfo.WindowStyle = ProcessWindowStyle.Maximized
            End If
            Dim oProcess As Process = Process.Start(oInfo)
            If bWait Then oProcess.WaitForExit()
        Catch ex As Exception
            Console.WriteLine("could not start " & sApp & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The program's own folder, under the user's application data, with no trailing separator.
    ''' </summary>
    Public Function GetMyDaldarixFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Daldarix")
    End Function

    ''' <summary>
    ''' Where fetched feeds are saved, inside the program's own folder.
    ''' </summary>
    Public Function GetTempFolder() As String
        Return Path.Combine(GetMyDaldarixFolder(), "temp")
    End Function

    ''' <summary>
    ''' Settings are KEY=value lines in Settings.txt in the program's own folder.
    ''' </summary>
    Private Function SettingsFile() As String
        Return Path.Combine(GetMyDaldarixFolder(), "Settings.txt")
    End Function

    Public Sub SetConfigSetting(ByVal sKey As String, ByVal sValue As String)
        Dim lines As New List(Of String)
        For Each sLine In ReadCompleteFile(SettingsFile()).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            If Not sLine.StartsWith(sKey & "=") Then lines.Add(sLine)
        Next
        lines.Add(sKey & "=" & sValue)
        Directory.CreateDirectory(GetMyDaldarixFolder())
        WriteCompleteFile(SettingsFile(), String.Join(Environment.NewLine, lines))
    End Sub

    ''' <summary>
    ''' "" for a key never set.
    ''' </summary>
    Public Function GetConfigSetting(ByVal sKey As String) As String
        For Each sLine In ReadCompleteFile(SettingsFile()).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            If sLine.StartsWith(sKey & "=") Then Return sLine.Substring(sKey.Length + 1)
        Next
        Return ""
    End Function

End Module
