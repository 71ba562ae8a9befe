Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Public Class clsSound
	
	' #################### This Class will dial a number / Play DTMF Tones
	
	Private Const iDelay As Integer = 50
	Private smDigitWav() As String
	
	Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySound" (ByVal name As String, ByVal hmod As Integer, ByVal flags As Integer) As Integer
	Private Declare Function PlaySoundCF Lib "coredll.dll" Alias "PlaySoundW" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
	
	Private Shared Sub Play(ByVal FileName As String)
		
		' #################### This Sub plays the selected .wav file
		
		Dim iReturn As Integer
		
		Select Case sPlatform
			Case "WinCE"
				
				' Flags 0 plays synchronously, so each tone finishes before the gap between digits
				' starts.
				iReturn = PlaySoundCF(FileName, 0, 0)
				
			Case Else
				
				iReturn = PlaySound(FileName, 0, 0)
				
		End Select
	End Sub
	
	Public Function DialNumber(ByRef sNumber As String) As Boolean
		
		' #################### This is the public function for dialing a number
		' this applies any 'rules' to the input
		
		Dim sTempNumber As String
		sTempNumber = sNumber
		' turn any spaces into pauses
		sTempNumber = VB.Replace(sTempNumber, " ", "p")
		' Spaces are replaced first, so the "p" added here stays a pause. For example, "+44 20"
		' becomes "00p44p20".
		sTempNumber = VB.Replace(sTempNumber, "+", "00p")
		' sNumber is ByRef, so the caller gets back the rewritten string.
		sNumber = sTempNumber
		
		DialNumber = DoDial(sNumber)
		
	End Function
	
	Private Function DoDial(ByVal sNumber As String) As Boolean
		
		' #################### This function will dial the number passed
		' it does the hard work.
		
		Dim i As Integer
		Dim sDigit As String
		Dim bDigit As Byte
		Dim iDigitValue As Integer
		
		DoDial = True
		For i = 1 To Len(sNumber)
			sDigit = Mid(sNumber, i, 1)
			bDigit = Asc(sDigit)
			
			' determine the value of this character
			Select Case bDigit
				Case 48 To 57 ' is 0-9
					iDigitValue = CInt(sDigit)
				' 35 is "#" and 42 is "*". 65-68 are uppercase A-D. These values index smDigitWav,
				' so they must match the order set in New.
				Case 35
					iDigitValue = 10
				Case 42
					iDigitValue = 11
				Case 65
					iDigitValue = 12
				Case 66
					iDigitValue = 13
				Case 67
					iDigitValue = 14
				Case 68
					iDigitValue = 15
				' Only lowercase p pauses, for one second with no tone and no extra 250 ms gap.
				' Other unlisted characters, including "P" and lowercase a-d, are skipped.
				Case 112 ' is p
					System.Threading.Thread.Sleep(1000)
					iDigitValue = -1
				Case Else
					iDigitValue = -1
			End Select
			
			If iDigitValue <> -1 Then
				' dial the digit
				If Not DialDigit(iDigitValue) Then DoDial = False
				' Wait between digits
				System.Threading.Thread.Sleep(250)
			End If
			
		Next 
		
	End Function
	
	Private Function DialDigit(ByVal iDigit As Integer) As Boolean
		
		' #################### This function dials the digit passed and returns whether it played
		
		Try
			Play(smDigitWav(iDigit))
			DialDigit = True
		Catch
			MsgBox(Err.Number & ":" & Err.Description, MsgBoxStyle.Critical)
		End Try
	End Function
	
	Public Sub New()
		
		Dim i As Integer
		
		' The upper bound is 15, giving slots 0-15 for every value DoDial can produce.
		ReDim smDigitWav(15)
		
		For i = 0 To 9
			smDigitWav(i) = sAppPath & "\DTMF Tones\" & CStr(i) & ".wav"
		Next 
		smDigitWav(10) = sAppPath & "\DTMF Tones\p.wav"
		smDigitWav(11) = sAppPath & "\DTMF Tones\s.wav"
		smDigitWav(12) = sAppPath & "\DTMF Tones\A.wav"
		smDigitWav(13) = sAppPath & "\DTMF Tones\B.wav"
		smDigitWav(14) = sAppPath & "\DTMF Tones\C.wav"
		smDigitWav(15) = sAppPath & "\DTMF Tones\D.wav"
	End Sub
End Class
