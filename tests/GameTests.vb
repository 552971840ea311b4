Imports System.Reflection

Public Class GameTests
    Implements IDisposable

    ''' <summary>
    ''' Thrown from the tick handler to unwind out of TsunToreCode.Main; Play catches only this
    ''' type, so a TimeoutException or a failed assertion raised on a tick still leaves Play and
    ''' fails the test.
    ''' </summary>
    Private Class Escape
        Inherits Exception
    End Class

    ''' <summary>
    ''' Runs Sub Main as its user does. On every 10 ms tick: while the title shows, onTitle may end
    ''' the run, and the start button is pressed; while the game window shows, onGame ends the run
    ''' by returning True. The run ends by an exception out of the game, since closing the title
    ''' would end the program.
    ''' </summary>
    Private Sub Play(ByVal onGame As Func(Of Boolean), Optional ByVal onTitle As Func(Of Boolean) = Nothing)
        ' done keeps onTitle's last answer; once the title has hidden, a True there makes the next
        ' tick throw Escape without calling onGame, which is why onGame may be Nothing when
        ' onTitle returns True on its first call.
        Dim clock = Stopwatch.StartNew(), done As Boolean
        ' The Tick handler runs on the thread that runs Main's message loop, so the callbacks see
        ' the forms and game state between the program's own events.
        Using ticker As New Timer With {.Interval = 10}
            AddHandler ticker.Tick, Sub()
                                        ' The 30 second limit bounds a run whose callbacks never
                                        ' return True; TimeoutException is not Escape, so it fails
                                        ' the test rather than hanging it.
                                        If clock.Elapsed.TotalSeconds > 30 Then Throw New TimeoutException()
                                        If My.Forms.TitleForm.Visible Then
                                            done = onTitle IsNot Nothing AndAlso onTitle()
                                            ' The button is clicked on every tick the title is
                                            ' visible, including the tick on which onTitle
                                            ' returned True.
                                            My.Forms.TitleForm.Button1.PerformClick()
                                        ElseIf done OrElse (My.Forms.Form1.Visible AndAlso onGame()) Then
                                            ' AndAlso keeps onGame from being called while the
                                            ' game window is hidden.
                                            Throw New Escape()
                                        End If
                                    End Sub
            ticker.Start()
            Try
                ' Main returns only when Escape or another exception leaves it; the Catch swallows
                ' Escape alone.
                TsunToreCode.Main()
            Catch ex As Escape
            End Try
        End Using
    End Sub

    ' Raises a control's input event as the window system does, through its protected On... method.
    Private Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        ' GetMethod searches Control for the protected method by name, and Invoke dispatches to
        ' the form's or control's override if it has one.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ' Makes the numbers the tower and sets the falling box just above it, to land in two ticks.
    Private Shared Sub LandOnTower(ByVal falling As Integer, ByVal ParamArray tower() As Short)
        ' The tower fills StackNumber from index 1, leaving index 0 untouched; for LandOnTower(2,
        ' 3, -5) TsunBox is 2, StackNumber(1) is 3, StackNumber(2) is -5 and the falling box is 2.
        TsunBox = tower.Length
        tower.CopyTo(StackNumber, 1)
        BoxNum = falling
        BoxY = 300
    End Sub

    ''' <summary>
    ''' Runs after each test; assigning Nothing to the My.Forms properties disposes both forms so
    ''' the next access builds new ones, and DoEvents processes the messages that leaves pending.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Stopmidi()
        My.Forms.Form1 = Nothing
        My.Forms.TitleForm = Nothing
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub StartOpensTheTitleCentredWithItsMusic()
        Play(Nothing, Function()
                          Dim title = My.Forms.TitleForm
                          Dim area = Screen.PrimaryScreen.WorkingArea
                          Assert.Equal("「つんトレ」へようこそ！", title.Label1.Text)
                          ' Compares the title's centre with the working area's centre; the two
                          ' pixel margin absorbs integer halving of odd widths.
                          Assert.InRange(title.Left + title.Width \ 2 - (area.Left + area.Width \ 2), -2, 2)
                          Assert.InRange(title.Top + title.Height \ 2 - (area.Top + area.Height \ 2), -2, 2)
                          Assert.Equal("topen.mid", MidiName)
                          Assert.True(GetMidiMode())
                          Return True
                      End Function)
    End Sub

    <Fact>
    Public Sub StartButtonOpensTheGameWithItsSpeechThenMusicAndABox()
        ' speech times from the first sight of the speech box in Phase 0 to the first tick past
        ' it; stoppedAt holds the box's top when the test stopped the music, so the run ends only
        ' after the box has moved and the music is found playing again.
        Dim speech As Stopwatch = Nothing, stoppedAt As Integer? = Nothing
        Play(Function()
                 Dim game = My.Forms.Form1
                 If Phase = 0 Then
                     Assert.False(My.Forms.TitleForm.Visible)
                     Assert.Equal("0", game.lblDispPoint.Text)
                     Assert.False(GetMidiMode())
                     If speech Is Nothing AndAlso game.picSerifBox.Visible Then speech = Stopwatch.StartNew()
                     Return False
                 End If
                 Assert.False(game.picSerifBox.Visible)
                 ' 800 to 3000 ms is the time allowed between the speech box first showing and
                 ' Phase leaving 0, measured to the nearest tick.
                 Assert.InRange(speech.ElapsedMilliseconds, 800, 3000)
                 If Boxes(0).Top < 0 OrElse Boxes(0).Top = stoppedAt Then Return False
                 Assert.Equal("tsunbgm.mid", MidiName)
                 Assert.True(GetMidiMode())
                 If stoppedAt IsNot Nothing Then Return True
                 stoppedAt = Boxes(0).Top
                 Stopmidi()
                 Return False
             End Function)
    End Sub

    <Fact>
    Public Sub BoxDropsFromTheTopTenPixelsATick()
        Dim tops As New List(Of Integer)
        Play(Function()
                 ' Ticks before the box enters the form at top 0 are ignored, so tops starts at
                 ' the first visible position.
                 If Phase <> 1 OrElse Boxes(0).Top < 0 Then Return False
                 ' Only changes are recorded, so repeated ticks between two drops add nothing.
                 If tops.Count = 0 OrElse tops.Last() <> Boxes(0).Top Then tops.Add(Boxes(0).Top)
                 Assert.Equal(230, Boxes(0).Left)
                 Assert.InRange(Math.Abs(BoxNum), 1, 10)
                 Assert.Equal(Math.Abs(BoxNum).ToString(), Boxes(0).Text)
                 ' The sign of BoxNum chooses the colour, blue for positive and red for negative,
                 ' while the label shows its size.
                 Assert.Equal(If(BoxNum > 0, Color.Blue, Color.Red), Boxes(0).BackColor)
                 Return tops.Count = 3
             End Function)
        Assert.Equal({0, 10, 20}, tops)
    End Sub

    <Fact>
    Public Sub NoBoxIsZeroNorTheOppositeOfASingleStackedBox()
        Init()
        TsunBox = 1
        StackNumber(1) = 4
        ' 500 draws against a one-box tower of 4 make it likely that any draw of 0, -4 or a number
        ' beyond ten would show up.
        For i = 1 To 500
            startDropBox()
            Assert.InRange(BoxNum, -10, 10)
            Assert.NotEqual(0, BoxNum)
            Assert.NotEqual(-4, BoxNum)
        Next
    End Sub

    <Fact>
    Public Sub HammerKnocksAReachableBoxOutAndANewOneDrops()
        Dim frames As New List(Of Image), farthest As Integer
        Play(Function()
                 Dim game = My.Forms.Form1
                 If frames.Count = 0 Then
                     If Phase <> 1 Then Return False
                     ' The box is set 10 px above picKagura's top, inside the hammer's reach, and
                     ' the speech box is shown so Phase 5 can be checked to hide it.
                     BoxY = game.picKagura.Top - 10
                     game.picSerifBox.Visible = True
                     frames.Add(game.picKagura.Image)
                     Raise(game.picKagura, "OnClick", EventArgs.Empty)
                     Return False
                 End If
                 If frames.Last() IsNot game.picKagura.Image Then frames.Add(game.picKagura.Image)
                 If Phase = 5 Then Assert.False(game.picSerifBox.Visible)
                 farthest = Math.Max(farthest, Boxes(0).Left)
                 ' farthest past 500 shows the hit box was carried away sideways; the run ends
                 ' when a new box drops at 230 in Phase 1 after four distinct frames.
                 Return farthest > 500 AndAlso Phase = 1 AndAlso Boxes(0).Left = 230 AndAlso frames.Count = 4
             End Function)
        Dim form = My.Forms.Form1
        ' The first frame is the pose before the click, so only the three after it are compared,
        ' in order.
        Assert.Equal({form.Kagura1.Image, form.Kagura2.Image, form.Kagura0.Image}, frames.Skip(1))
    End Sub

    <Fact>
    Public Sub HammerReachesOnlyBoxesWithinFiftyPixelsAndOnlyWhileOneDrops()
        Dim game = My.Forms.Form1
        Init()
        game.Show()
        startDropBox()
        ' With the drop timer off the box stays where each case puts it.
        game.BoxDropTimer.Enabled = False
        For Each reach In {(-49, True), (49, True), (-50, False), (50, False)}
            Phase = 1
            ' The box's top is offset from 50 below picKagura's top; -49 puts it at picKagura.Top
            ' + 1 and is in reach, -50 puts it level with picKagura.Top and is not.
            Boxes(0).Top = game.picKagura.Top + 50 + reach.Item1
            Raise(game, "OnKeyUp", New KeyEventArgs(Keys.Space))
            Dim clock = Stopwatch.StartNew()
            ' Pumps messages for up to 3 s until KaguraPicMode is 2.
            Do While KaguraPicMode <> 2 AndAlso clock.ElapsedMilliseconds < 3000
                Application.DoEvents()
            Loop
            Assert.Equal(If(reach.Item2, 5, 1), Phase)
        Next
        ' In Phase 3 no box is dropping, so a click must leave HitTimer off.
        Phase = 3
        game.HitTimer.Enabled = False
        Raise(game, "OnClick", EventArgs.Empty)
        Assert.False(game.HitTimer.Enabled)
    End Sub

    <Fact>
    Public Sub BoxPastTheBottomLandsAndLiftsTheCharacterAndTower()
        ' start of -1 marks the tower as not yet arranged; landed latches once Phase 3 is seen,
        ' since Phase is back at 1 when the checks run.
        Dim start As Integer = -1, number As Integer, landed As Boolean
        Play(Function()
                 Dim game = My.Forms.Form1
                 If start < 0 Then
                     If Phase <> 1 Then Return False
                     start = game.picKagura.Top
                     number = BoxNum
                     LandOnTower(number)
                     Return False
                 End If
                 landed = landed Or Phase = 3
                 If Not landed OrElse Phase <> 1 Then Return False
                 Assert.Equal(1, TsunBox)
                 Assert.Equal(number, StackNumber(1))
                 Assert.Equal(Math.Abs(number).ToString(), Boxes(1).Text)
                 Assert.Equal(260, Boxes(1).Top)
                 ' A landed box lifts picKagura by 50 px and the new box sits at top 260.
                 Assert.Equal(start - 50, game.picKagura.Top)
                 Return True
             End Function)
    End Sub

    <Fact>
    Public Sub ZeroTowerScoresAndTheCharacterSaysHerLine()
        Dim arranged, happy As Boolean, shown As String = Nothing
        Play(Function()
                 Dim game = My.Forms.Form1
                 If Not arranged Then
                     If Phase <> 1 Then Return False
                     ' The tower 3 and -5 plus the falling 2 sums to zero; the sizes add to 10,
                     ' scoring 100 with no bonus for three boxes.
                     LandOnTower(2, 3, -5)
                     arranged = True
                     ' This handler records whether Phase 7 ever coincided with the Kagura5 pose
                     ' on a drop tick.
                     AddHandler game.BoxDropTimer.Tick, Sub() happy = happy Or (Phase = 7 AndAlso game.picKagura.Image Is game.Kagura5.Image)
                     Return False
                 End If
                 If game.lblPnt.Visible Then shown = game.lblPnt.Text
                 If Not happy OrElse Phase <> 1 Then Return False
                 Assert.Equal("+100Points", shown)
                 Assert.Equal(100L, KaguraPoint)
                 Assert.Same(game.Kagura4.Image, game.picKagura.Image)
                 Assert.True(game.lblSerif.Visible)
                 Assert.StartsWith("べ…べつに", game.lblSerif.Text)
                 Assert.False(Boxes(1).Visible Or Boxes(2).Visible Or Boxes(3).Visible)
                 Assert.Equal(0S, TsunBox)
                 Return True
             End Function)
    End Sub

    <Theory>
    <InlineData(3, "+40Points", 40)>
    <InlineData(4, "+60Points × 2", 120)>
    <InlineData(5, "+80Points × 3", 240)>
    <InlineData(6, "+100Points × 4", 400)>
    Public Sub ZeroTowerScoresTenTimesItsNumbersTimesItsBonus(ByVal count As Short, ByVal text As String, ByVal points As Long)
        Init()
        For i = 1 To count - 1
            StackNumber(i) = 1
        Next
        ' The last number cancels the others; for count 4 the tower is 1, 1, 1, -3, sizes adding
        ' to 6, so 60 points times a bonus of 2 gives 120.
        StackNumber(count) = -(count - 1)
        TsunBox = count
        Hantei()
        Assert.Equal(text, My.Forms.Form1.lblPnt.Text)
        Assert.Equal(points, KaguraPoint)
    End Sub

    <Fact>
    Public Sub OnlyANonZeroTowerOfSixEndsTheGame()
        Init()
        For i = 1 To 6
            StackNumber(i) = 1
        Next
        ' Six nonzero numbers are stored but TsunBox first says five, so only the second Hantei
        ' call sees a full tower.
        Gaming = True
        TsunBox = 5
        Hantei()
        Assert.True(Gaming)
        Assert.Equal(1S, Phase)
        TsunBox = 6
        Hantei()
        Assert.False(Gaming)
    End Sub

    <Fact>
    Public Sub ScoreCountsUpByTwoUntilItReachesTheScore()
        Dim shown As List(Of String) = Nothing, clock As Stopwatch = Nothing
        Play(Function()
                 Dim game = My.Forms.Form1
                 If shown Is Nothing Then
                     If Phase <> 1 Then Return False
                     shown = New List(Of String) From {game.lblDispPoint.Text}
                     ' Records each change of the shown score on PointTimer ticks, and 600 ms
                     ' leaves time for the five steps from 0 to 10.
                     AddHandler game.PointTimer.Tick, Sub() If shown.Last() <> game.lblDispPoint.Text Then shown.Add(game.lblDispPoint.Text)
                     KaguraPoint = 10
                     clock = Stopwatch.StartNew()
                 End If
                 Return clock.ElapsedMilliseconds > 600
             End Function)
        Assert.Equal({"0", "2", "4", "6", "8", "10"}, shown)
    End Sub

    <Theory>
    <InlineData(0L, "もっと…", "Kagura0")>
    <InlineData(1001L, "が…がんばったじゃない。", "Kagura4")>
    Public Sub NonZeroTowerOfSixEndsTheGameAndTheTitleComesBack(ByVal score As Long, ByVal line As String, ByVal pose As String)
        Dim arranged, back As Boolean, said As String = Nothing, closing As Stopwatch = Nothing, controls As Integer
        Play(Function()
                 Dim game = My.Forms.Form1
                 If Not arranged Then
                     If Phase <> 1 Then Return False
                     ' The falling 1 lands on five 1s, making a nonzero tower of six.
                     LandOnTower(1, 1, 1, 1, 1, 1)
                     KaguraPoint = score
                     arranged = True
                     controls = game.Controls.Count
                 ElseIf back Then
                     ' The next game's boxes take the place of this game's.
                     Assert.Equal(controls, game.Controls.Count)
                     Return True
                 ElseIf closing Is Nothing AndAlso game.lblSerif.Visible Then
                     said = game.lblSerif.Text
                     Assert.Equal(9S, Phase)
                     ' game.Controls(pose) finds the expected pose control by its name.
                     Assert.Same(CType(game.Controls(pose), PictureBox).Image, game.picKagura.Image)
                     closing = Stopwatch.StartNew()
                 End If
                 Return False
             End Function,
             Function()
                 If Not arranged Then Return False
                 Assert.False(My.Forms.Form1.Visible)
                 Assert.Equal("topen.mid", MidiName)
                 Assert.StartsWith(line, said)
                 ' The time from the closing line showing to the title returning must fall between
                 ' 3.5 and 8 seconds.
                 Assert.InRange(closing.ElapsedMilliseconds, 3500, 8000)
                 ' Returning False lets the start button be pressed, so a second game opens and
                 ' onGame then compares its control count.
                 back = True
                 Return False
             End Function)
    End Sub

    <Fact>
    Public Sub MusicThatCannotBeOpenedDoesNotPlay()
        ' Music left playing by an earlier step would otherwise make GetMidiMode True regardless
        ' of PlayMidi.
        Stopmidi()
        PlayMidi("missing.mid")
        Assert.False(GetMidiMode())
    End Sub

End Class
