' Drives MIDI playback through MCI command strings sent by mciSendString in winmm.dll, using the
' single alias Midi. Each play call closes whatever is open before it opens and plays the new
' file, so only one sequence exists at a time. Calling PlayLoopMidi repeatedly polls the play mode
' and restarts MidiName when playback has ended, which makes the music loop. Setting NoMidiMode
' skips every playing path.
Option Strict Off
Option Explicit On

Module MyMidi


    Public MidiName As String
    Public NoMidiMode As Boolean


    Private Declare Auto Function mciSendString Lib "winmm.dll" _
    Alias "mciSendString" (ByVal command As String, _
    ByVal buffer As String, ByVal bufferSize As Int32, _
    ByVal hwndCallback As IntPtr) As Int32

    Public Function GetMidiLocate() As Integer


        'Midiの現在の再生位置を返す

        Dim MidiPosition As Integer
        Dim bufsize As Integer
        Dim lngRetValue As Integer
        Dim Hwnd As Integer
        Dim returnedString As String
        returnedString = Space(256)
        bufsize = 512
        Hwnd = 0
        lngRetValue = mciSendString("Status Midi position", _
            returnedString, bufsize, Hwnd)
        ' Val reads leading digits and ignores the trailing space padding; a reply without digits
        ' gives 0.
        MidiPosition = Val(returnedString)

        Return MidiPosition


    End Function

    Public Function GetMidiMode()


        'Midiの現在の再生状態を返す。play=TRUE  Not=FALSEが返る。

        Dim rc As Integer
        Dim Hwnd As Integer
        Dim returnedString As String
        returnedString = Space(256)
        Dim bufsize As Integer
        bufsize = 512
        Hwnd = 0
        rc = mciSendString("Status Midi mode", _
            returnedString, bufsize, Hwnd)
        ' A reply beginning with P counts as playing, and MCI's "paused" does as well. A buffer
        ' still full of spaces, as when nothing is open, gives False.
        Return (UCase(Left$(returnedString, 1)) = "P")

    End Function

    Public Sub PlayLoopMidi()


        '再生中でなければ再生する

        If NoMidiMode = True Then Exit Sub
        ' Called on every BoxDropTimer tick, so the file restarts soon after it ends.
        If Not (GetMidiMode()) Then
            PlayMidi(MidiName)
        End If


    End Sub

    Public Sub Stopmidi()

        Dim bufsize As Integer
        bufsize = 1
        Dim rc As Integer
        Dim Hwnd As Integer
        Dim result As String
        result = Space(256)
        Hwnd = 0
        ' Closing frees the alias, which lets the next open reuse the name Midi.
        rc = mciSendString("close Midi", result, bufsize, Hwnd)

    End Sub

    Public Sub PlayMidiPath(ByRef MF As String)

        'Midiを再生する。再生されているものがあれば停止する。

        Dim result As String
        result = Space(256)
        Dim rc As Integer
        Dim Hwnd As Integer
        Dim full_name As String

        If NoMidiMode = True Then Exit Sub


        Dim bufsize As Integer
        bufsize = 512
        Hwnd = 0
        ' The quotes keep a path containing spaces together as a single MCI argument.
        full_name = Chr(34) & MF & Chr(34)
        'Midiを停止する
        Stopmidi()

        'Midiを再生する
        rc = mciSendString("open " & full_name & " type sequencer alias Midi", _
            result, bufsize, Hwnd)
        rc = mciSendString("play Midi", result, bufsize, Hwnd)


    End Sub

    Public Sub PlayMidi(ByRef MF As String)

        'Midiを再生する。再生されているものがあれば停止する。

        Dim result As String
        result = Space(256)
        Dim rc As Integer
        Dim Hwnd As Integer
        Dim full_name As String

        If NoMidiMode = True Then Exit Sub


        Dim bufsize As Integer
        bufsize = 512
        Hwnd = 0
        ' The file name is resolved against the current directory at call time, whereas
        ' PlayMidiPath uses its path as given.
        full_name = Chr(34) & CurDir() & "\" & MF & Chr(34)
        'Midiを停止する
        Stopmidi()

        'Midiを再生する
        rc = mciSendString("open " & full_name & " type sequencer alias Midi", _
            result, bufsize, Hwnd)
        rc = mciSendString("play Midi", result, bufsize, Hwnd)


    End Sub

    Public Sub StopMidi2()

        Stopmidi()


    End Sub

End Module
