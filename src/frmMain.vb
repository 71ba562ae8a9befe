''' <summary>
''' Window whose Load step records the platform and executable path and creates the sound object;
''' each Dial click then passes the number box's text to that object's DialNumber.
''' </summary>
Public Class frmMain
    Inherits Form

    Friend WithEvents txtNumber As New TextBox With {.Left = 10, .Top = 10, .Width = 150}
    Friend WithEvents cmdDial As New Button With {.Left = 170, .Top = 8, .Text = "Dial"}

    Public Sub New()
        Text = "DTMF Dialer"
        Controls.Add(txtNumber)
        Controls.Add(cmdDial)
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        sPlatform = GetCurrentPlatform()
        sAppPath = GetExePath()
        ' The sound object is created only here, so Dial relies on the form having loaded first.
        cSound = New clsSound
    End Sub

    Private Sub cmdDial_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDial.Click
        cSound.DialNumber(txtNumber.Text)
    End Sub
End Class
