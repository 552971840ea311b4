''' <summary>
''' Shows a looping music track and a rotating set of rule messages while waiting for the player;
''' clicking Button1 hides the form so play continues, while closing it any other way ends the
''' program.
''' </summary>
Public Class TitleForm

    ''' <summary>
    ''' Stays True from Load until Button1 clears it; FormClosing uses it to tell the two exits
    ''' apart.
    ''' </summary>
    Dim Press As Boolean
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Press = False
        Me.Hide()
    End Sub

    Private Sub TitleForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Stopmidi()

        Timer1.Enabled = False

        ' Only a close without Button1 reaches End, which stops the whole application.
        If Press = True Then

            End

        End If
    End Sub

    Private Sub TitleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Press = True
        Serif = 0

        Timer1.Interval = 3000
        Timer1.Enabled = True
        Label1.Text = "「つんトレ」へようこそ！"
        PlayLoopMidi()
    End Sub

    Dim Serif As Integer = 0
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Select Case Serif
            Case 0
                Label1.Text = "「つんトレ」へようこそ！"
                PlayLoopMidi()
            Case 1
                Label1.Text = "ルールはかんたん。" & vbCrLf & "上から降ってくる2色のボックスを" & vbCrLf & "積んだり、飛ばしたりして"
            Case 2
                Label1.Text = "青いボックスの数字から、赤いボックスの数字を" & vbCrLf & "引いた答えが「０」になるようにするだけ！"

            Case 3
                Label1.Text = "ただし、ボックスを積み上げすぎちゃうと、" & vbCrLf & "ゲームオーバーだよ。"
            Case 4
                Label1.Text = "ボックスは、このゲームのヒロイン" & vbCrLf & "「赤坂 かぐら」ちゃんが持っている"
                PlayLoopMidi()
            Case 5
                Label1.Text = "大きなハンマーで" & vbCrLf & "飛ばすことができるよ。"
            Case 6
                Label1.Text = "反射神経と計算能力をきたえて、" & vbCrLf & "びみょ～～に脳トレしよう！"
                ' -1 plus the increment below gives 0, so the seven 3000 ms messages repeat every
                ' 21 seconds.
                Serif = -1
        End Select

        Serif = Serif + 1

    End Sub

End Class
