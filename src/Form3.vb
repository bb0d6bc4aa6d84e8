''' <summary>
''' Runs a random lot draw. Settings read into txt at load drive makeLots, which formats a random
''' number between the lower and upper bounds to a fixed width and sometimes replaces it with a
''' patterned number from varyLots. Button1 fills hitlots from index 1 with draws that differ from
''' earlier ones and shows them five per line, while a timer scrolls PictureBox1 and a drum-roll
''' sound plays. Button3 repeats the effect and shows the same lots sorted. Button2 saves them to a
''' CSV file and closes the form. The "0" entries after the last lot mark its end for both.
''' </summary>
Public Class Form3
    Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    Const SND_ASYNC = 1
    ''' <summary>
    ''' Settings in file order: 0 upper bound, 1 lower bound, 2 minimum digit count, 3 number of
    ''' lots, 4 text appended to each shown lot, 5 how often varyLots is tried.
    ''' </summary>
    Dim txt(5) As String
    Dim hitlots(1100) As String
    ''' <summary>
    ''' Counts wraps of PictureBox1 back to the top; Timer1_Tick stops at five.
    ''' </summary>
    Dim cntA As Integer
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Randomize()
        ' Any failure, such as a missing settings file, jumps to Err and leaves the remaining txt
        ' entries as they were.
        On Error GoTo Err
        Dim fNum As Integer
        Dim sFile As String
        Dim sBuf As String
        Dim i As Integer
        fNum = FreeFile()
        sFile = "usefile\drawing lots.txt"
        sBuf = ""
        FileOpen(fNum, sFile, OpenMode.Input) 'エラー時対策
        i = 0
        Do Until EOF(fNum) 'エラー時対策
            Input(fNum, sBuf)
            txt(i) = sBuf
            i = i + 1
            'EOFになるまで繰り返す
        Loop
        FileClose(fNum)
        Exit Sub
Err:
        FileClose(fNum)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fNum As Integer
        fNum = FreeFile()
        Label1.Text = ""
        On Error GoTo Err
        cntA = 0
        ' Opening the sound file only checks that it exists: on failure control jumps to Err and
        ' PlaySound is skipped, but the animation and draw still run.
        FileOpen(fNum, "usefile\ドラムロール.wav", OpenMode.Input) 'エラー時対策
        FileClose(fNum)
        PlaySound("usefile\ドラムロール.wav", 0, SND_ASYNC)
Err:
        FileClose(fNum)
        Timer1.Enabled = True

        Dim i, k As Integer
        Dim m As String

        For i = 1 To Val(txt(3))
            m = "0"
            makeLots(txt(0), txt(1), txt(2), m)
            If i > 1 Then
                For k = i To 1 Step -1
                    ' Once i passes the count of distinct values (max − min + 1), no unused value
                    ' can remain, so the lot is left blank; e.g. min 1 and max 10 give ten values,
                    ' so lot 11 is "".
                    If i > Val(txt(0)) - Val(txt(1)) + 1 Then
                        m = ""
                        Exit For
                    Else
                        If hitlots(k) = m Then
                            makeLots(txt(0), txt(1), txt(2), m)
                            ' On a duplicate a new number is drawn and k is reset so Next restarts
                            ' the backward scan.
                            k = i
                        End If
                    End If
                Next
            End If
            hitlots(i) = m
            Select Case i Mod 5
                Case 1
                    Label1.Text = Label1.Text & vbCrLf & hitlots(i) & txt(4)
                Case Else
                    Label1.Text = Label1.Text & "   " & hitlots(i) & txt(4)
            End Select

        Next
        ' End markers: Button2 writes these as blank cells when padding its last row of five, and
        ' Button3's sort stops at them.
        hitlots(Val(txt(3)) + 1) = "0"
        hitlots(Val(txt(3)) + 2) = "0"
        hitlots(Val(txt(3)) + 3) = "0"
        hitlots(Val(txt(3)) + 4) = "0"
        hitlots(Val(txt(3)) + 5) = "0"
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fNum, i As Integer
        On Error GoTo Err
        fNum = FreeFile()
        FileOpen(fNum, "抽選結果.csv", OpenMode.Output)
        WriteLine(fNum, "sample-organizer", "", "", "抽選結果", Format(Now(), "MM/dd/yyyy  HH.mm.ss"))
        WriteLine(fNum, "")

        For i = 1 To Val(txt(3)) Step 5

            ' Each row takes five consecutive lots; a "0" entry becomes an empty cell.
            WriteLine(fNum, IIf(hitlots(i) = "0", "", hitlots(i) & txt(4)), IIf(hitlots(i + 1) = "0", "", hitlots(i + 1) & txt(4)), IIf(hitlots(i + 2) = "0", "", hitlots(i + 2) & txt(4)), IIf(hitlots(i + 3) = "0", "", hitlots(i + 3) & txt(4)), IIf(hitlots(i + 4) = "0", "", hitlots(i + 4) & txt(4)))

        Next
        FileClose(fNum)
        Me.Close()
        Exit Sub
Err:
        FileClose(fNum)
        MsgBox("「抽選結果.csv」に保存できませんでした。" & vbCrLf & Err.Description)
    End Sub

    Private Sub makeLots(ByVal aMax As String, ByVal bMin As String, ByVal cLen As String, ByRef sString As String)
        Dim i As Long
        sString = "0"
        ' Rnd is in [0,1) and assigning to Long rounds, so min 1 and max 10 yield 1 to 10.
        i = ((Val(aMax) - Val(bMin)) * Rnd() + Val(bMin))
        ' Width is the first level met by the upper bound's value, its text length, or txt(2);
        ' e.g. max "500" with txt(2) "4" meets only cLen 4, so 37 becomes "0037".
        If Val(aMax) >= 1000000000 Or Len(aMax) >= 10 Or Val(cLen) >= 10 Then
            sString = Format(i, "0000000000")
        ElseIf Val(aMax) >= 100000000 Or Len(aMax) >= 9 Or Val(cLen) >= 9 Then
            sString = Format(i, "000000000")
        ElseIf Val(aMax) >= 10000000 Or Len(aMax) >= 8 Or Val(cLen) >= 8 Then
            sString = Format(i, "00000000")
        ElseIf Val(aMax) >= 1000000 Or Len(aMax) >= 7 Or Val(cLen) >= 7 Then
            sString = Format(i, "0000000")
        ElseIf Val(aMax) >= 100000 Or Len(aMax) >= 6 Or Val(cLen) >= 6 Then
            sString = Format(i, "000000")
        ElseIf Val(aMax) >= 10000 Or Len(aMax) >= 5 Or Val(cLen) >= 5 Then
            sString = Format(i, "00000")
        ElseIf Val(aMax) >= 1000 Or Len(aMax) >= 4 Or Val(cLen) >= 4 Then
            sString = Format(i, "0000")
        ElseIf Val(aMax) >= 100 Or Len(aMax) >= 3 Or Val(cLen) >= 3 Then
            sString = Format(i, "000")
        ElseIf Val(aMax) >= 10 Or Len(aMax) >= 2 Or Val(cLen) >= 2 Then
            sString = Format(i, "00")
        ElseIf Val(aMax) >= 1 Or Len(aMax) >= 1 Or Val(cLen) >= 1 Then
            sString = Format(i, "0")
        End If
        ' CInt(9 * Rnd()) is 0 to 9, so a larger txt(5) applies varyLots more often. A value of 9
        ' or more applies it on every draw. The varied number is kept only if it lies between the
        ' bounds.
        If txt(5) <> "" And CInt(9 * Rnd()) <= Val(txt(5)) Then
            Dim j As String
            j = sString
            varyLots(j)
            If Val(j) >= bMin And Val(j) <= aMax Then
                sString = j
            End If
        End If
    End Sub

    Private Sub varyLots(ByRef sString As String)
        Dim i, j, k As Integer
        Dim sChar As String
        sChar = ""
        ' Takes the shortest prefix with a nonzero value, meaning the leading zeros plus the first
        ' nonzero digit; if every digit is zero, the whole string is taken.
        For i = 1 To Len(sString)
            sChar = Mid(sString, 1, i)
            If Val(sChar) <> 0 Then Exit For
        Next
        k = (9 * Rnd())
        If k >= Val(sChar) Then
            j = k - Val(sChar)
        Else
            j = Val(sChar) - k
        End If
        If i < Len(sString) Then
            sChar = sChar & k
        End If
        ' After the random digit k, each further digit steps by j: down when k ≥ 5, up otherwise.
        ' E.g. "0512" with k 7 gives prefix "05", j 2, then 7, then 5, so "0575". Steps past 0 or
        ' 9 append more than one character.
        For i = i + 2 To Len(sString)
            If k >= 5 Then
                k = k - j
            Else
                k = k + j
            End If
            sChar = sChar & k
        Next
        sString = sChar
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The picture moves down 3 pixels per tick; once its Top passes 10 it jumps back to −288
        ' and one wrap is counted.
        PictureBox1.Top = PictureBox1.Top + 3
        If PictureBox1.Top > 10 Then
            PictureBox1.Top = -288
            cntA = cntA + 1
        End If
        If cntA >= 5 Then
            Timer1.Enabled = False
            ' Passing Nothing stops the asynchronous drum roll.
            PlaySound(Nothing, 0, 0)
            Exit Sub
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim fNum As Integer
        Dim i, ii As Integer
        Dim m As String
        fNum = FreeFile()
        Label1.Text = ""
        On Error GoTo Err
        cntA = 0
        FileOpen(fNum, "usefile\ドラムロール.wav", OpenMode.Input) 'エラー時対策
        FileClose(fNum)
        PlaySound("usefile\ドラムロール.wav", 0, SND_ASYNC)
Err:
        FileClose(fNum)
        Timer1.Enabled = True
        For i = 1 To Val(txt(3))
            ii = Val(txt(3))

            ' Each swap of an out-of-order pair restarts the scan from the last lot. The "0"
            ' marker after the last lot is never swapped. The first i iteration therefore sorts
            ' everything ascending, and later iterations only add lots to the display.
            Do While ii > 0
                If hitlots(ii + 1) <> "0" And hitlots(ii + 1) <> "" And Val(hitlots(ii)) > Val(hitlots(ii + 1)) Then
                    m = hitlots(ii)
                    hitlots(ii) = hitlots(ii + 1)
                    hitlots(ii + 1) = m
                    ii = Val(txt(3))
                End If
                ii = ii - 1
            Loop
            Select Case i Mod 5
                Case 1
                    Label1.Text = Label1.Text & vbCrLf & hitlots(i) & txt(4)
                Case Else
                    Label1.Text = Label1.Text & "   " & hitlots(i) & txt(4)
            End Select

        Next
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
End Class
