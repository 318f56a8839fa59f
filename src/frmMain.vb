' A tray-style window that loads its XML settings, checks a license file against the machine's
' network adapters, and then listens on a serial port for text frames. A frame is read up to a NUL
' byte and must split into exactly three carriage-return-separated parts (time, info, message). It
' is marshalled to the UI thread, shown in a new topmost frmShow window and appended to log.txt.
' LoadConfig must run before the port is configured, because the port name and the CloseOld switch
' come from myCfg. oldForm carries the previous alert window from one frame to the next.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.IO
Imports System.Management

Public Class frmMain

    Public ProgName As String = "WinDME920"
    Public ProgDate As String = "090109"
    ''' <summary>
    ''' Replaced wholesale by LoadConfig; until then it holds the class defaults, which is what
    ''' SaveConfig writes when no settings file exists yet.
    ''' </summary>
    Public myCfg As New windmecfg
    ''' <summary>
    ''' Last alert window opened; Nothing until the first frame arrives.
    ''' </summary>
    Public oldForm As frmShow


    'Définitions des données échangées avec la porte COM.
    Public Structure DALM
        Dim Zeit As String
        Dim RicInfo As String
        Dim Message As String
    End Structure

    'fonction permettant d'écrire dans le TB
    Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Parts are not zero-padded, so 9h05m03s appears as "9:5:3", followed by day.month.year.
    ''' </summary>
    Private Function getTime() As String
        Return Now.Hour & ":" & Now.Minute & ":" & Now.Second & "  " & Now.Day & "." & Now.Month & "." & Now.Year
    End Function

    ''' <summary>
    ''' Called from the serial worker thread. When invoked off the UI thread, it re-enters itself on
    ''' the UI thread through Invoke, so the else branch always touches controls from the correct
    ''' thread.
    ''' </summary>
    Private Sub SetText(ByVal [text] As String)

        Try

            If Me.TextBox1.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetText)
                Me.Invoke(d, New Object() {[text]})
            Else

                ' A frame "a" CR "b" CR "c" yields three parts; anything else is ignored silently.
                Dim del As String() = [text].Split(Chr(13))

                If del.Length = 3 Then
                    addLog("-------------------------------------------------------------")
                    addLog([text])

                    Dim dalmdata As New DALM

                    dalmdata.Zeit = del(0).Trim
                    dalmdata.RicInfo = del(1).Trim
                    dalmdata.Message = del(2).Trim

                    ' Wrapped in its own Try because oldForm is Nothing before the first frame or
                    ' may already be closed by the user; either failure is swallowed.
                    If myCfg.CloseOld = 1 Then
                        Try
                            Me.oldForm.Close()
                            Me.oldForm.Dispose()
                        Catch ex As Exception

                        End Try
                    End If

                    Dim newForm As New frmShow(dalmdata)
                    newForm.TopMost = True
                    newForm.Show()
                    newForm.Focus()
                    newForm.BringToFront()
                    ' Remembered so the next frame can close it when CloseOld is 1.
                    Me.oldForm = newForm

                    WriteLog(dalmdata.Zeit & " - " & dalmdata.RicInfo & " - " & dalmdata.Message)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The raw frame text is appended so the failing input can be inspected in error.txt.
            WriteErrorLog("[" & getTime() & "] " & ex.Message & "[" & [text] & "]")
        End Try
        
    End Sub

    ''' <summary>
    ''' Appends one line per received message to log.txt beside the executable; failures are
    ''' reported and go to error.txt.
    ''' </summary>
    Sub WriteLog(ByVal text As String)
        Try
            Using sw As StreamWriter = File.AppendText(My.Application.Info.DirectoryPath & "\log.txt")
                sw.WriteLine(text)
                sw.Close()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)
        End Try 
    End Sub

    ''' <summary>
    ''' Swallows its own failures so every other Catch block can call it without risk of recursion.
    ''' </summary>
    Sub WriteErrorLog(ByVal text As String)
        Try
            Using sw As StreamWriter = File.AppendText(My.Application.Info.DirectoryPath & "\error.txt")
                sw.WriteLine(text)
                sw.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites WinDMEconfig.xml with the current myCfg.
    ''' </summary>
    Private Sub SaveConfig()
        Try
            Dim mySer As New XmlSerializer(GetType(windmecfg))
            Dim myTw As New StreamWriter(My.Application.Info.DirectoryPath & "\WinDMEconfig.xml")
            mySer.Serialize(myTw, myCfg)
            myTw.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A missing file is first created from defaults, then read back. Any read or parse failure
    ''' ends the program, because the port name comes from it.
    ''' </summary>
    Private Sub LoadConfig()
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\WinDMEconfig.xml") = False Then
            SaveConfig()
        End If
        Try
            Dim mySer As New XmlSerializer(GetType(windmecfg))
            Dim myFs As New FileStream(My.Application.Info.DirectoryPath & "\WinDMEconfig.xml", FileMode.Open)
            myCfg = DirectCast(mySer.Deserialize(myFs), windmecfg)
            myFs.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Expects 256 space-separated hex tokens. It takes six fixed positions, XORs each with 255 and
    ''' formats the results as two-digit uppercase hex joined by colons. For example, token "F0" is
    ''' 240, 240 Xor 255 = 15, and Hex gives "F", which is padded to "0F".
    ''' </summary>
    Function DecodeLic(ByVal Licstr As String)
        Try
            Dim varTMP() As String = Licstr.Split(" ")
            Dim i As Integer
            ' Declared with 257 slots; only indices 0 to 255 are filled.
            Dim key(256) As Integer
            If varTMP.Length <> 256 Then
                MsgBox("License Checksum Failed!", MsgBoxStyle.Critical)
                End
            End If
            For i = 0 To 255
                ' A token that is not valid hex throws, and the Catch below ends the program.
                key(i) = Convert.ToInt32(varTMP(i), 16)
            Next

            Dim tmp(5) As String
            tmp(0) = Hex(255 Xor key(13))
            tmp(1) = Hex(255 Xor key(26))
            tmp(2) = Hex(255 Xor key(42))
            tmp(3) = Hex(255 Xor key(67))
            tmp(4) = Hex(255 Xor key(121))
            tmp(5) = Hex(255 Xor key(190))
            ' Hex omits leading zeros, so single digits are padded to keep each group two
            ' characters wide.
            If tmp(0).Length = 1 Then
                tmp(0) = "0" & tmp(0)
            End If
            If tmp(1).Length = 1 Then
                tmp(1) = "0" & tmp(1)
            End If
            If tmp(2).Length = 1 Then
                tmp(2) = "0" & tmp(2)
            End If
            If tmp(3).Length = 1 Then
                tmp(3) = "0" & tmp(3)
            End If
            If tmp(4).Length = 1 Then
                tmp(4) = "0" & tmp(4)
            End If
            If tmp(5).Length = 1 Then
                tmp(5) = "0" & tmp(5)
            End If
            Return tmp(0) & ":" & tmp(1) & ":" & tmp(2) & ":" & tmp(3) & ":" & tmp(4) & ":" & tmp(5)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)

            End
        End Try
    End Function

    ''' <summary>
    ''' Only used for the license file here, which is why any read failure ends the program with a
    ''' license message.
    ''' </summary>
    Function ReadFile(ByVal Path As String) As String
        Dim ret As String = ""
        Try

            Using sr As StreamReader = New StreamReader(Path)
                ret = sr.ReadToEnd()
                sr.Close()
            End Using

        Catch ex As Exception
            MsgBox("License Datei konnte nicht gelesen werden!", MsgBoxStyle.Critical)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)
            End
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Runs on a serial worker thread. It blocks until a NUL arrives, or throws a timeout after
    ''' 1000 ms, which is then reported.
    ''' </summary>
    Private Sub Comm_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles Comm.DataReceived
        Dim myValue As String
        Try
            Comm.ReadTimeout = 1000
            myValue = Comm.ReadTo(Chr(&H0))
            ' Trimming removes whitespace at both ends, including a trailing CR, so the part count
            ' is taken on the trimmed frame.
            myValue = myValue.Trim
          
            Dim del As String() = myValue.Split(Chr(13))

            If del.Length = 3 Then
                SetText(myValue)

            End If
            
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Hiding the icon keeps it from lingering in the tray after exit.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        NotifyIcon1.Visible = False
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        NotifyIcon1.Visible = False
    End Sub

    ''' <summary>
    ''' Returns the MacAddress of the first IP-enabled adapter WMI lists, or an empty string if none
    ''' is enabled.
    ''' </summary>
    Private Function getMac() As String
        Try
            Dim WmiClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim WmiObj As ManagementObject
            For Each WmiObj In WmiClass.GetInstances()
                If CBool(WmiObj("IPEnabled")) Then
                    Return WmiObj("MacAddress").ToString()
                End If
            Next
            Return ""
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)
            End

        End Try
    End Function

    ''' <summary>
    ''' Succeeds when any IP-enabled adapter's MacAddress string equals the decoded value exactly.
    ''' The comparison is case-sensitive, so formats must match character for character.
    ''' </summary>
    Private Function CheckLic(ByVal LicMac As String) As Boolean
        Try
            Dim WmiClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim WmiObj As ManagementObject
            For Each WmiObj In WmiClass.GetInstances()
                If CBool(WmiObj("IPEnabled")) Then
                    If WmiObj("MacAddress").ToString() = LicMac Then
                        Return True
                    End If
                End If
            Next
            Return False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)
            End
        End Try
    End Function

    ''' <summary>
    ''' The order matters: settings first (title and port name), then the license check, then
    ''' opening the port, so frames are only processed once the license has passed.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadConfig()
        Me.Text = ProgName & " (" & ProgDate & ") - " & myCfg.dmeName
        addLog("WinDME920 geladen")

        Dim LicContent As String = ReadFile(My.Application.Info.DirectoryPath & "\license.dat")
        ' 256 two-character tokens plus 255 separating spaces gives 512 + 255 = 767 characters;
        ' any other length is rejected before decoding.
        If Len(LicContent) <> 767 Then
            MsgBox("License Checksum Failed!", MsgBoxStyle.Critical)
            
            End
        End If
        Dim tmp As String = DecodeLic(LicContent)
        If CheckLic(tmp) = False Then
            MessageBox.Show("Ungültige Lizenz!" & Chr(13) & Chr(10) & "Bitte wenden sie sich an ihren zuständigen Händler.", "Lizensfehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If
        addLog("Lizenzprüfung OK")
        ' Decodes incoming bytes with the system's default ANSI code page.
        Comm.Encoding = System.Text.Encoding.Default
        Comm.PortName = myCfg.ComPort


        Try
            ' If the configured port cannot be opened, the program ends after pointing the user at
            ' the settings file.
            Comm.Open()
            addLog(Comm.PortName & " Geöffnet")


        Catch ex As Exception
            MessageBox.Show(ex.Message & Chr(13) & Chr(10) & "Bitte überprüfen Sie die Konfigurationsdatei!", "Verbindungsfehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try

    End Sub

    ''' <summary>
    ''' Brings back a window previously hidden by cmdMinimize.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Show()
    End Sub

    ''' <summary>
    ''' End terminates immediately without raising the closing events, so the tray icon is hidden
    ''' explicitly first.
    ''' </summary>
    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        NotifyIcon1.Visible = False

        End
    End Sub

    Private Sub cmdMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMinimize.Click
        ' Only hides the window; the port stays open and frames still pop up alert windows.
        Hide()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, called from Load and from SetText after marshalling. Once the box
    ''' exceeds 10000 characters, it is cleared completely before the new line is appended, so it
    ''' never grows without limit.
    ''' </summary>
    Sub addLog(ByVal Text As String)
        Try
            If TextBox1.Text.Length > 10000 Then
                TextBox1.Text = ""
            End If
            TextBox1.AppendText(Text & Chr(13) & Chr(10))
            TextBox1.ScrollToCaret()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "WinDME Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteErrorLog("[" & getTime() & "] " & ex.Message)
        End Try
     
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
