''' <summary>
''' Shows one message from the frmMain.DALM passed to the constructor, under a label set to the
''' configured dmeName. The constructor stores the DALM before the Load handler reads it to fill the
''' text box. The form closes on a button click, or when Escape is pressed while the text box or the
''' button has focus.
''' </summary>
Public Class frmShow
    Dim myDME As frmMain.DALM
    Public Sub New(ByVal aktDME As frmMain.DALM)

        myDME = aktDME

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Private Sub frmShow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Label1.Text = frmMain.myCfg.dmeName
        ' A nonzero HideHeader2 drops the RicInfo line, and the text always starts with a blank
        ' line.
        If frmMain.myCfg.HideHeader2 = 0 Then
            TextBox1.Text = ControlChars.CrLf & myDME.Zeit & ControlChars.CrLf & myDME.RicInfo & ControlChars.CrLf & myDME.Message
        Else
            TextBox1.Text = ControlChars.CrLf & myDME.Zeit & ControlChars.CrLf & myDME.Message
        End If
        Me.Focus()
        ' With focus on the button, Enter activates it and Escape is caught by its handler.
        Me.ActiveControl = Button1
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' ChrW(27) is the Escape character.
        If e.KeyChar = ChrW(27) Then
            Me.Close()
        End If
    End Sub

    Private Sub Button1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Button1.KeyPress
        If e.KeyChar = ChrW(27) Then
            Me.Close()
        End If
    End Sub
End Class
