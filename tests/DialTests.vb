Imports System.IO
Imports System.Runtime.InteropServices
Imports Xunit

Public Class DialTests
    ' The sound stand-in prints each tone's path with puts; these point the C library's standard
    ' output at a file while the number is dialled.
    <DllImport("libc.so.6")> Private Shared Function dup(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc.so.6")> Private Shared Function dup2(ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    End Function
    <DllImport("libc.so.6")> Private Shared Function fflush(ByVal stream As IntPtr) As Integer
    End Function

    <Fact>
    Public Sub DialPlaysTheTonesOfTheRewrittenNumber()
        Dim form As New frmMain
        ' Showing the form raises Load, which creates the sound object that the click needs.
        form.Show()
        form.txtNumber.Text = "+4 2#*Db"
        Dim sOut As String = Path.GetTempFileName()
        ' Keep a copy of descriptor 1 so standard output can be put back after dialling.
        Dim iSaved As Integer = dup(1)
        Using fs As New FileStream(sOut, FileMode.Create)
            dup2(fs.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
            form.cmdDial.PerformClick()
            ' A null stream flushes every C output stream, so buffered text reaches the file
            ' before descriptor 1 is restored.
            fflush(IntPtr.Zero)
            dup2(iSaved, 1)
        End Using
        Dim sLines As String() = File.ReadAllLines(sOut)
        File.Delete(sOut)
        form.Close()

        ' The box is expected to be rewritten in place: "+" becomes "00p", the space becomes "p",
        ' and the rest is unchanged.
        Assert.Equal("00p4p2#*Db", form.txtNumber.Text)
        Dim sTones As String() = sLines.Select(Function(s) s.Replace("\"c, "/"c)).ToArray()
        Dim sDir As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(frmMain).Assembly.CodeBase).LocalPath), "DTMF Tones")
        ' Seven tones are expected: the "p" pauses and "b" give no file, while "#" and "*" map to
        ' p.wav and s.wav.
        Assert.Equal({"0", "0", "4", "2", "p", "s", "D"}.Select(Function(s) Path.Combine(sDir, s & ".wav")), sTones)
        ' Each printed path must also name an existing file.
        Assert.All(sTones, Sub(s) Assert.True(File.Exists(s), s))
    End Sub
End Class
