''' <summary>
''' Runs the whole game on the startup thread: an endless loop shows the title dialog, resets state,
''' opens Form1 and then spins on Gaming while Application.DoEvents lets timers and form events
''' drive play. Boxes(0) is the falling box and Boxes(1..TsunBox) the tower, whose signed values sit
''' in StackNumber at the same indexes; startDropBox, startBoxUp and Hantei pass control along
''' through Phase, and Hantei either scores via PointUp, drops the next box, or clears Gaming so
''' Main reaches GameOver.
''' </summary>
Module TsunToreCode

    '縦…BoxY
    '横番号…BoxNum
    '中身の数…StackNumber


    Public Boxes(20) As Label
    Public BoxY As Integer          'ボックスのY座標
    Public BoxNum As Integer        '今作っているボックスの数
    Public KaguraTakasa As Integer  'かぐらの高さ
    Public TsunBox As Short         '何個目のボックスまで積まれているかを持つ
    Public KaguraPicMode As Short   '次はどんな画像を使うのか
    Public KaguraPoint As Long      '得点
    Public DispPoint As Long        'ディスプレイされている得点
    Public Gaming As Boolean        '「ゲーム中」ならTrue
    Public StackNumber(10) As Short
    ''' <summary>
    ''' Values set in this module are 0 (building a box), 1 (falling), 3 (landed), 6 and 7
    ''' (scoring), 8 (game-over wait) and 10 (game ended).
    ''' </summary>
    Public Phase As Short

    <STAThread()> _
    Sub Main()
        Randomize()

        ' Nothing inside this loop exits it; the program ends through End in TitleForm's
        ' FormClosing.
        While (True)

            'タイトル表示
            TitleShow()

            '変数初期化
            Init()

            'Form1表示
            Form1.Show()

            'あいずの仮宣言
            StartAizu()

            Gaming = True

            'ボックスが落ちはじめる
            startDropBox()

            ' Spins on the UI thread; DoEvents keeps timers and input firing until Hantei clears
            ' Gaming.
            While Gaming
                System.Windows.Forms.Application.DoEvents()
            End While

            GameOver()

            Form1.Hide()

            MidiName = ""
            Stopmidi()
         End While

    End Sub

    Public Sub Init()
        'ボックス配列作り
        BoxesMake()

        Phase = 0

        BoxNum = 0         'ただすだけ
        KaguraTakasa = 0   'ただすだけ
        TsunBox = 0
        KaguraPoint = 0
        DispPoint = 0

        Form1.lblDispPoint.Text = "0"

        MidiName = "tsunbgm.mid"

    End Sub


    Sub BoxesMake()
        Dim Count As Integer
        ' Slots 0 to 19 each get a label copying Form1.Label1's look, parked above the form at Top
        ' -100 until placed.
        For Count = 0 To 19
            If Boxes(Count) IsNot Nothing Then Boxes(Count).Dispose()
            Boxes(Count) = New Label
            Form1.Controls.Add(Boxes(Count))
            Boxes(Count).Width = Form1.Label1.Width
            Boxes(Count).Height = Form1.Label1.Height
            Boxes(Count).BackColor = Form1.Label1.BackColor
            Boxes(Count).ForeColor = Form1.Label1.ForeColor
            Boxes(Count).Font = Form1.Label1.Font
            Boxes(Count).TextAlign = Form1.Label1.TextAlign
            Boxes(Count).Top = -100
        Next
    End Sub


    Sub startDropBox()

        Form1.BoxDropTimer.Enabled = False

        'フェイズ0＝ボックス作成中

        BoxY = -10

        Do
            ' Rnd gives [0,1), so Rnd*21-10 lies in [-10,11) and Int floors it to -10..10; e.g.
            ' Rnd 0.48 gives 0.08, floored to 0, which the loop rerolls.
            BoxNum = Int(Rnd(1) * 21 - 10)

            'タワーの一番上が同じ数ならバ～イ
            If TsunBox = 1 And BoxNum = -StackNumber(1) Then BoxNum = 0

            '0を避ける
        Loop While BoxNum = 0


        Boxes(0).Text = Math.Abs(BoxNum).ToString

        If BoxNum < 0 Then
            'マイナスのとき「赤色」
            Boxes(0).BackColor = Color.Red
        Else
            'プラスのとき「青色」
            Boxes(0).BackColor = Color.Blue
        End If


        Phase = 1

        With Form1.BoxDropTimer
            .Interval = 100
            .Enabled = True
        End With
   
        Boxes(0).Visible = True

    End Sub

    'ボックスを描画
    Sub DrawDropBox()
        Boxes(0).Left = 230
        Boxes(0).Top = BoxY
    End Sub

    'ボックスが落ちる
    Sub startBoxUp()

        Form1.picSerifBox.Visible = False
        Form1.lblSerif.Visible = False

        My.Computer.Audio.Play("dyara.wav", AudioPlayMode.Background)

        ' Every landed box goes to Top 310, with Left at 90 plus Rnd*20, which rounds into
        ' 90..110.
        BoxY = 310

        Boxes(0).Visible = False


        ' Incrementing first puts the new box in the next tower slot and keeps StackNumber's index
        ' matched to Boxes.
        TsunBox = TsunBox + 1
        Boxes(TsunBox).Top = BoxY
        Boxes(TsunBox).Left = 90 + Rnd(1) * 20

        StackNumber(TsunBox) = BoxNum

        Boxes(TsunBox).Text = Math.Abs(BoxNum).ToString
        If BoxNum < 0 Then
            'マイナスのとき「赤色」
            Boxes(TsunBox).BackColor = Color.Red
        Else
            'プラスのとき「青色」
            Boxes(TsunBox).BackColor = Color.Blue
        End If

        Boxes(TsunBox).Visible = True
        Phase = 3

    End Sub

    '判定
    Sub Hantei()

        Dim GokeiNumber As Integer = 0
        Dim i As Integer

        ' Signed sum, so blue adds and red subtracts; a tower of 5, -3, -2 gives 0 and scores.
        For i = 1 To TsunBox
            GokeiNumber = GokeiNumber + StackNumber(i)
        Next

        If GokeiNumber = 0 Then
            '得点処理
            PointUp()
        Else
            ' A nonzero six-box tower ends the game, and clearing Gaming releases Main's wait
            ' loop; a shorter tower gets another box to fix the sum.
            If TsunBox >= 6 Then
                Phase = 10
                Gaming = False
            Else

                Phase = 0
                startDropBox()
            End If

        End If
    End Sub

    'ポイントをあげる
    Sub PointUp()

        Dim Points As Integer = 0
        Dim PointsText As String = "+"
        Dim Count As Integer, A2 As Integer, Blink As Integer

        '「あってるよ」フェイズ
        Phase = 6

        For Count = 1 To TsunBox
            ' Score is ten times the sum of absolute values, e.g. 5, -3, -2 gives 10, then 100.
            Points = Points + Math.Abs(StackNumber(Count))
        Next

        Points = Points * 10

        My.Computer.Audio.Play("psg2.wav", AudioPlayMode.Background)

        ' The multiplier is tower height minus two, from 3 boxes giving x1 to 6 giving x4; any
        ' other height adds nothing and leaves the text as just "+".
        Select Case TsunBox
    
            Case 3
                PointsText = PointsText & Points.ToString & "Points"
                KaguraPoint = KaguraPoint + Points
            Case 4
                PointsText = PointsText & Points.ToString & "Points × 2"
                KaguraPoint = KaguraPoint + (Points * 2)
            Case 5
                PointsText = PointsText & Points.ToString & "Points × 3"
                KaguraPoint = KaguraPoint + (Points * 3)
            Case 6
                PointsText = PointsText & Points.ToString & "Points × 4"
                KaguraPoint = KaguraPoint + (Points * 4)
        End Select

       
        Form1.lblPnt.Text = PointsText
        Form1.lblPnt.Visible = True

        ' Five toggles, each followed by about 100 ms of 20 ms sleeps with DoEvents so the form
        ' keeps repainting; the odd count leaves the boxes in the opposite visibility to where
        ' they started.
        For Blink = 1 To 5
            For Count = 1 To TsunBox
                Boxes(Count).Visible = Not (Boxes(Count).Visible)
            Next
            For A2 = 1 To 5
                Threading.Thread.Sleep(20)
                System.Windows.Forms.Application.DoEvents()
            Next
        Next


        '「かぐら表情」フェイズ
        Phase = 7
        Form1.picKagura.Image = Form1.Kagura5.Image

        Return


    End Sub


    'ゲームスタート時のあいず
    Sub StartAizu()
        Dim cnt As Integer
        With Form1

            .lblSerif.Text = "…ぼやぼやしてないで。" & vbCrLf & "はじめるわよ。"
            .picSerifBox.Visible = True
            .lblSerif.Visible = True
            ' About one second (50 x 20 ms) of showing the line while still pumping messages.
            For cnt = 1 To 50
                Threading.Thread.Sleep(20)
                System.Windows.Forms.Application.DoEvents()
            Next
            .picSerifBox.Visible = False
            .lblSerif.Visible = False

        End With
       
    End Sub

    Sub GameOver()

        Dim cnt As Integer, K As Integer

        'カウント
        DispPoint = KaguraPoint - 2

        Dim A As Integer, A2 As Integer

        'ボックス表示の切替 
        For K = 1 To 5

            For A = 1 To TsunBox
                Boxes(A).Visible = Not (Boxes(A).Visible)
            Next

            For A2 = 1 To 5
                Threading.Thread.Sleep(20)
                System.Windows.Forms.Application.DoEvents()
            Next

        Next

        Phase = 8
        My.Computer.Audio.Play("psg1.wav", AudioPlayMode.Background)

        ' Nothing in this method changes Phase, so the wait ends only when code run through
        ' DoEvents moves it off 8.
        While Phase = 8
            System.Windows.Forms.Application.DoEvents()
        End While

        With Form1

            ' Scores above 1000 pick the pleased picture and line; 1000 or less picks the other.
            If KaguraPoint > 1000 Then
                'かぐらの画像
                .picKagura.Image = .Kagura4.Image
                'セリフ
                .lblSerif.Text = "が…がんばったじゃない。" & vbCrLf & "また…いっしょにやろうね。"
                .picSerifBox.Visible = True
                .lblSerif.Visible = True
            Else
                'かぐらの画像
                .picKagura.Image = .Kagura0.Image
                'セリフ
                .lblSerif.Text = "もっと…" & vbCrLf & "がんばろうよ…。"
                .picSerifBox.Visible = True
                .lblSerif.Visible = True
            End If

            'GameOver
            .BoxDropTimer.Enabled = False

        End With

        For cnt = 1 To 200
            Threading.Thread.Sleep(20)
            System.Windows.Forms.Application.DoEvents()
        Next

        With Form1

            .picSerifBox.Visible = False
            .lblSerif.Visible = False

        End With
        Exit Sub

    End Sub

    Sub TitleShow()
        MidiName = "topen.mid"

        With TitleForm
            .StartPosition = FormStartPosition.CenterScreen
            ' ShowDialog blocks until Button1 hides the title form; closing it instead ends the
            ' program, so Stopmidi here runs only on the way into a game.
            .ShowDialog()

            Stopmidi()
        End With
    End Sub
End Module
