''' <summary>
''' Shows the title form directly, cuts Timer1 from its 3000 ms interval to 20 ms, and on each tick
''' records the label text and whether music plays, then stops the music. Eight ticks must show
''' seven different lines, the eighth repeating the first, while music is found playing only on
''' ticks 1, 5 and 8 although every tick stops it.
''' </summary>
Public Class TitleTests

    <Fact>
    Public Sub TitleShowsItsSevenLinesInTurnAndRestartsItsMusic()
        Dim lines As New List(Of String), music As New List(Of Boolean)
        Dim title = My.Forms.TitleForm
        MidiName = "topen.mid"
        title.Show()
        Assert.Equal(3000, title.Timer1.Interval)
        title.Timer1.Interval = 20
        AddHandler title.Timer1.Tick, Sub()
                                          lines.Add(title.Label1.Text)
                                          music.Add(GetMidiMode())
                                          Stopmidi()
                                      End Sub
        Dim clock = Stopwatch.StartNew()
        Do While lines.Count < 8 AndAlso clock.ElapsedMilliseconds < 5000
            Application.DoEvents()
        Loop
        My.Forms.TitleForm = Nothing
        Application.DoEvents()
        Assert.Equal(8, lines.Count)
        Assert.Equal("「つんトレ」へようこそ！", lines(0))
        Assert.Equal(7, lines.Take(7).Distinct().Count())
        Assert.Equal(lines(0), lines(7))
        Assert.Equal({True, False, False, False, True, False, False, True}, music)
    End Sub

End Class
