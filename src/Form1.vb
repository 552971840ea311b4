''' <summary>
''' Runs a timer-driven box-and-character game whose state lives in the shared Phase value. Each
''' BoxDropTimer tick keeps the MIDI looping, finishes any hit animation, then advances whichever
''' phase is current. A key release or a click calls HitEvents, which starts HitTimer only while
''' Phase is 1. HitTimer steps through the character's poses, and on its second step it can knock
''' Boxes(0) away by setting Phase 5. PointTimer separately counts the shown score up toward
''' KaguraPoint.
''' </summary>
Public Class Form1


    Private Sub BoxDropTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoxDropTimer.Tick

        PlayLoopMidi()
        ' Pumps pending window messages so that input can reach HitEvents while this tick is still
        ' running.
        Application.DoEvents()

        ' KaguraPicMode reaches 3 only on HitTimer's third tick, so resetting it here restores
        ' pose 0 and stops HitTimer, which makes the animation play once per hit.
        If KaguraPicMode > 2 Then
            KaguraPicMode = 0
            picKagura.Image = Kagura0.Image
            HitTimer.Enabled = False
        End If

        Select Case Phase

            Case 1
                '箱降下中
                BoxY += 10
                DrawDropBox()
                If BoxY > 310 Then
                    Phase = 2
                    startBoxUp()
                End If

            Case 3
                'タメ中
                picKagura.Top -= 10
                ' Only stacked boxes 1 to TsunBox rise with the character. Boxes(0) is left alone;
                ' it is the box tested and pushed away in HitTimer_Tick.
                For i As Integer = 1 To TsunBox
                    Boxes(i).Top -= 10
                Next
                BoxY -= 10
                ' BoxY falls 10 per tick during this phase, so Hantei is reached once it has risen
                ' to 260 or above.
                If BoxY <= 260 Then
                    Hantei()
                End If

            Case 5
                'はじき出し中
                Boxes(0).Left += 30
                ' Moves 30 px per tick, so a box at Left 200 passes 500 after 11 ticks (200 + 330
                ' = 530), and then a new drop starts.
                If Boxes(0).Left > 500 Then
                    Phase = 0
                    startDropBox()
                End If

            Case 7
                'つん下り中(タメ開放)
                picKagura.Top = picKagura.Top + 20
                ' Steps of 20 can overshoot, so Top is clamped: from 200 the next step gives 220,
                ' which becomes 212.
                If picKagura.Top > 212 Then
                    picKagura.Top = 212

                    ' Emptying the stack means the phase 3 loop moves no boxes until TsunBox grows
                    ' again.
                    TsunBox = 0
                    Phase = 0
                    picKagura.Image = Kagura4.Image
                    lblSerif.Text = "べ…べつにアンタのために" + vbCrLf + "がんばったわけじゃないからね!"
                    picSerifBox.Visible = True
                    lblSerif.Visible = True

                    lblPnt.Text = ""
                    lblPnt.Visible = False

                    startDropBox()
                End If
            Case 8
                'とっても下り中(タメ開放)
                picKagura.Top = picKagura.Top + 20
                If picKagura.Top > 212 Then
                    picKagura.Top = 212

                    TsunBox = 0
                    ' No case handles Phase 9, so the animation stops here.
                    Phase = 9

                End If

        End Select
    End Sub

    Private Sub HitEvents()

        Select Case Phase

            Case 1
                '落とし込み中

                KaguraPicMode = 0
                ' Only phase 1 reacts to input; in any other phase a key or click does nothing.
                ' Each pose is shown for 300 ms.
                HitTimer.Interval = 300

                HitTimer.Enabled = True

        End Select
    End Sub

    Private Sub HitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HitTimer.Tick

        Select Case KaguraPicMode
            Case 0
                picKagura.Image = Kagura1.Image
                KaguraPicMode = 1

            Case 1
                picKagura.Image = Kagura2.Image
                KaguraPicMode = 2
                ' Hit test on the second pose: character Top 212 gives 262, and a box at Top 230
                ' differs by 32, which is under 50 and counts as a hit.
                If Math.Abs(picKagura.Top + 50 - Boxes(0).Top) < 50 Then
                    picSerifBox.Visible = False
                    lblSerif.Visible = False
                    My.Computer.Audio.Play("supon.wav", _
                        AudioPlayMode.Background)

                    ' Set only on a hit; a miss leaves Phase 1, so the drop continues.
                    Phase = 5
                End If

            Case 2
                KaguraPicMode = 3

        End Select

    End Sub

    Private Sub PointTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointTimer.Tick
        ' The display climbs 2 per tick and stops once it is no longer below KaguraPoint.
        If KaguraPoint > DispPoint Then
            DispPoint += 2
            lblDispPoint.Text = DispPoint
        End If
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        HitEvents()
    End Sub

    Private Sub Form1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click, picKagura.Click
        HitEvents()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closes the MCI device before End terminates the process.
        Stopmidi()
        End
    End Sub
End Class
