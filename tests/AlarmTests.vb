Imports System.Threading

''' <summary>
''' The alarm path behind the licence: the main form's default instance, its port opened on a socat
''' pseudo-terminal as frmMain_Load does, and Comm_DataReceived called on a worker thread as the
''' serial driver would, while this thread pumps the form's messages.
''' </summary>
Public Class AlarmTests
    Implements IDisposable

    Private ReadOnly folder As String = Global.WinDME920.My.MyProject.Application.Info.DirectoryPath
    Private ReadOnly form As Global.WinDME920.frmMain = Global.WinDME920.My.MyProject.Forms.frmMain
    Private ReadOnly receiver As Process

    Public Sub New()
        File.Delete(folder & "/log.txt")
        File.Delete(folder & "/error.txt")
        Dim port = Path.Combine(Path.GetTempPath(), "windme-" & Guid.NewGuid().ToString("N"))
        receiver = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & port & " -") With {.UseShellExecute = False, .RedirectStandardInput = True})
        While Not File.Exists(port)
            Thread.Sleep(10)
        End While
        ' The window handles that showing the form makes, without its Load (the licence check).
        Dim handle = form.Handle
        handle = form.TextBox1.Handle
        form.myCfg.ComPort = port
        form.Comm.Encoding = System.Text.Encoding.Default
        form.Comm.PortName = form.myCfg.ComPort
        form.Comm.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each popup In Popups()
            popup.Dispose()
        Next
        form.Comm.Close()
        form.Dispose()
        receiver.Kill()
    End Sub

    Private Function Popups() As Global.WinDME920.frmShow()
        Return Application.OpenForms.OfType(Of Global.WinDME920.frmShow)().ToArray()
    End Function

    ''' <summary>
    ''' The receiver writes the frame, and the serial driver's thread takes it.
    ''' </summary>
    Private Sub Receive(ByVal frame As String)
        Dim bytes = System.Text.Encoding.Default.GetBytes(frame)
        receiver.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
        receiver.StandardInput.BaseStream.Flush()
        Dim worker As New Thread(Sub() Program.Run(form, "Comm_DataReceived", form.Comm, Nothing))
        worker.Start()
        PumpWhile(Function() worker.IsAlive)
    End Sub

    ''' <summary>
    ''' Runs this thread's messages for five seconds at most, and dismisses the message boxes that
    ''' the path opens.
    ''' </summary>
    Private Sub PumpWhile(ByVal busy As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(5)
        While busy() AndAlso Now < deadline
            Application.DoEvents()
            For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "WinDME Fehler!").ToArray()
                box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
            Next
            Thread.Sleep(10)
        End While
    End Sub

    <Fact>
    Public Sub AFrameOfThreePartsIsLoggedAndPoppedUp()
        Receive("12:00 01.02.2026" & vbCr & "1234567" & vbCr & "Brand Halle 3" & vbNullChar)

        Assert.Contains("1234567" & vbCr & "Brand Halle 3", form.TextBox1.Text)
        Dim popup = Assert.Single(Popups())
        Assert.Equal("Contoso Funktechnik AG", popup.Label1.Text)
        Assert.Equal(vbCrLf & "12:00 01.02.2026" & vbCrLf & "1234567" & vbCrLf & "Brand Halle 3", popup.TextBox1.Text)
        Assert.Equal({"12:00 01.02.2026 - 1234567 - Brand Halle 3"}, File.ReadAllLines(folder & "/log.txt"))
    End Sub

    <Fact>
    Public Sub AFrameThatDoesNotSplitIntoThreePartsIsDropped()
        Receive("12:00 01.02.2026" & vbCr & "Brand Halle 3" & vbNullChar)

        Assert.Empty(Popups())
        Assert.False(File.Exists(folder & "/log.txt"))
    End Sub

    <Fact>
    Public Sub HideHeader2LeavesOutTheRic()
        form.myCfg.HideHeader2 = 1

        Receive("12:00 01.02.2026" & vbCr & "1234567" & vbCr & "Brand Halle 3" & vbNullChar)

        Assert.Equal(vbCrLf & "12:00 01.02.2026" & vbCrLf & "Brand Halle 3", Assert.Single(Popups()).TextBox1.Text)
    End Sub

    <Fact>
    Public Sub CloseOldClosesOnlyThePreviousPopup()
        Receive("12:00" & vbCr & "1" & vbCr & "erster" & vbNullChar)
        Receive("12:01" & vbCr & "2" & vbCr & "zweiter" & vbNullChar)
        Assert.Equal(2, Popups().Length)

        form.myCfg.CloseOld = 1
        Receive("12:02" & vbCr & "3" & vbCr & "dritter" & vbNullChar)

        Assert.Equal({"dritter", "erster"}, Popups().Select(Function(p) p.TextBox1.Text.Split(CChar(vbLf)).Last()).OrderBy(Function(t) t))
    End Sub

    <Fact>
    Public Sub AFrameWithoutNulWithinTheTimeoutGoesToErrorTxt()
        Receive("12:00" & vbCr & "1234567" & vbCr & "Brand Halle 3")

        Assert.Empty(Popups())
        Assert.Single(File.ReadAllLines(folder & "/error.txt"))
    End Sub

    <Fact>
    Public Sub ThePopupClosesOnEscape()
        Receive("12:00" & vbCr & "1234567" & vbCr & "Brand Halle 3" & vbNullChar)

        ' No window manager gives the new window the keyboard, so the key press asks for it first.
        Process.Start("xdotool", "windowfocus --sync " & Assert.Single(Popups()).Handle.ToString() & " key Escape").WaitForExit()
        PumpWhile(Function() Popups().Any())

        Assert.Empty(Popups())
    End Sub

    <Fact>
    Public Sub AddLogEmptiesTheBoxPast10000Characters()
        form.addLog(New String("x"c, 10000))
        form.addLog("neu")

        Assert.Equal("neu" & vbCrLf, form.TextBox1.Text)
    End Sub
End Class
