''' <summary>
''' Runs a course viewer driven by Timer1. Load fills the RGB colour table from RGB.csv, sets the
''' centre and scale for PictureBox5, and then starts the timer. Each tick turns and moves car 0 by
''' Handling and Speed, works out the trail count for playback, and redraws the pictures. The
''' buttons load a course file, or load a shape file and a run file into the first free run slot of
''' seven, and Button16 starts playback of the checked runs. The mouse, scroll bar, check box and
''' arrow-key handlers only set shared values, which the next tick reads.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 色ﾌｧｲﾙ RGB.csv: 1行1色 「色NO,R,G,B」
        Dim ln As String, d() As String, 色NO As Integer
        ' Only lines with exactly four comma-separated fields are used, and the colour number in
        ' the first field is the row index into RGB. A missing file makes ReadAllLines throw
        ' inside Load, and a non-numeric field makes CInt throw.
        For Each ln In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RGB.csv"))
            d = ln.Split(","c)
            If d.Length = 4 Then
                色NO = CInt(d(0))
                RGB(0, 色NO) = 色NO
                RGB(1, 色NO) = CInt(d(1))
                RGB(2, 色NO) = CInt(d(2))
                RGB(3, 色NO) = CInt(d(3))
            End If
        Next
        ' The centre is half the picture size: a 640×320 box gives GentnX 320 and GentnY 160.
        PBoxX = PictureBox5.Width
        PBoxY = PictureBox5.Height
        GentnX = PBoxX / 2
        GentnY = PBoxY / 2
        ' At GZoom 1 a course coordinate of 100000 lands 100 pixels from the centre.
        GScale = 0.001
        ' The timer starts last, so the first tick already has the colour table and the centre.
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Index 0 is Nothing, so run number N (1 to 7) picks its control directly. A new array is
    ''' built on each call, but it holds the same control references.
    ''' </summary>
    Private Function 再生CheckBox() As CheckBox()
        Return New CheckBox() {Nothing, CheckBox1, CheckBox2, CheckBox3, CheckBox4, CheckBox5, CheckBox6, CheckBox7}
    End Function

    Private Function 再生Button() As Button()
        Return New Button() {Nothing, Button31, Button32, Button33, Button34, Button35, Button36, Button37}
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' 車0: C_3d03b1 が +z に向ける向き (-sin, cos) へ Speed だけ進む
        CarAngY(0) = CarAngY(0) + Handling
        ' Worked case: at angle 0, X is unchanged and Z grows by Speed; at angle 90, X falls by
        ' Speed. Handling is added to the angle before the move, so a turn takes effect on the
        ' same tick.
        CarLocX(0) = CarLocX(0) - Speed * Math.Sin(CarAngY(0) * Math.PI / 180)
        CarLocZ(0) = CarLocZ(0) + Speed * Math.Cos(CarAngY(0) * Math.PI / 180)
        ' 軌跡は10ｺﾏに1本: ｺﾏ11で1本目が出来る
        If 再生FG = 1 Then 軌跡Count = (再生con - 1) \ 10
        ' Each transform call runs just before its matching draw call, and the 全 pair runs first.
        C_3d03b1_全()
        DRAW_全()
        C_3d03b1()
        DRAW()
        If 再生View <> 0 Then DRAW_再生View()
        ' The counter goes up only after drawing, so the first tick after Button16 draws frame 1.
        If 再生FG = 1 Then 再生con = 再生con + 1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing Flist first lets a cancelled dialog show up as UBound < 0.
        ReDim Flist(-1)
        SrchTyp = 1
        SrchTitl = "Course file"
        SrchFilter = "All files (*.*)|*.*"
        ﾌｧｲﾙ選択()
        If UBound(Flist) < 0 Then Exit Sub
        Open_Fnm = Flist(0)
        ' Later dialogs open in the folder of the last file picked.
        SrchDir = Path.GetDirectoryName(Open_Fnm)
        ｺｰｽﾌｧｲﾙ選択()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim N As Integer = 1
        ' Finds the lowest slot from 1 to 7 whose 軌跡ON is not 1. If all seven are taken, N ends at
        ' 8 and nothing happens.
        Do While N <= 7 AndAlso 軌跡ON(N) = 1
            N = N + 1
        Loop
        If N > 7 Then Exit Sub
        ReDim Flist(-1)
        SrchTyp = 1
        SrchFilter = "All files (*.*)|*.*"
        SrchTitl = "Shape file of run " & N
        ﾌｧｲﾙ選択()
        If UBound(Flist) < 0 Then Exit Sub
        ' The first dialog's choice only sets SrchDir.
        SrchDir = Path.GetDirectoryName(Flist(0))
        SrchTitl = "Run file of run " & N
        ﾌｧｲﾙ選択()
        ' The second dialog must return at least two files, which become RecFnm1 and RecFnm2 in
        ' that order. With fewer, the slot is not marked as used.
        If UBound(Flist) < 1 Then Exit Sub
        RecFnm1 = Flist(0)
        RecFnm2 = Flist(1)
        RecFno = N
        RECﾌｧｲﾙ選択()
        軌跡ON(N) = 1
        再生CheckBox()(N).Checked = True
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' ﾁｪｯｸしてあり、ｺﾏのある走行だけを再生する
        Dim N As Integer, 対象(7) As Integer, 箱() As CheckBox = 再生CheckBox(), ﾎﾞﾀﾝ() As Button = 再生Button()
        For N = 1 To 7
            ' A run counts only if its box is checked and RecC shows it has frames.
            If 箱(N).Checked And RecC(N) > 0 Then 対象(N) = 1
        Next N
        ' When nothing qualifies, the playback state is left exactly as it was.
        If 対象.Sum() = 0 Then Exit Sub
        For N = 1 To 7
            再生(N) = 対象(N)
            ﾎﾞﾀﾝ(N).Visible = (再生(N) = 1)
        Next N
        再生con = 1
        再生FG = 1
        GroupBox1.Visible = True
        Button16.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Thanks to the Nothing at index 0, Button31 to Button37 map to 1 to 7.
    ''' </summary>
    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click, Button32.Click, Button33.Click, Button34.Click, Button35.Click, Button36.Click, Button37.Click
        再生View = Array.IndexOf(再生Button(), sender)
    End Sub

    Private Sub Form1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        ' ﾎｲｰﾙはﾌｫｰｶｽのあるｺﾝﾄﾛｰﾙからﾌｫｰﾑに来るので、ｶｰｿﾙが全体図の上にある時だけ拡大縮小する
        If Not PictureBox5.ClientRectangle.Contains(PictureBox5.PointToClient(Cursor.Position)) Then Exit Sub
        ' Any positive delta enlarges by 1.25, and zero or a negative delta shrinks, so one notch
        ' up and one down give back the same GZoom.
        If e.Delta > 0 Then
            GZoom = GZoom * 1.25
        Else
            GZoom = GZoom / 1.25
        End If
    End Sub

    Private Sub PictureBox5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseDown
        ' 画面上でｶｰｿﾙに一番近いｺｰｽ端点 (要素 1～CGcon、端点 1 か 2)
        Dim I, 要素, 端点 As Integer, d, 最小 As Double
        Px = e.X
        Py = e.Y
        最小 = Double.MaxValue
        For I = 1 To CGcon
            ' Squared screen distances are compared, with no root, because only their order
            ' matters. The course y axis points up, so it is subtracted from GentnY. On a tie, the
            ' earlier element wins, and endpoint 1 wins over endpoint 2.
            d = (GentnX + CGx1全(I) * GScale * GZoom - Px) ^ 2 + (GentnY - CGy1全(I) * GScale * GZoom - Py) ^ 2
            If d < 最小 Then 最小 = d : 要素 = I : 端点 = 1
            d = (GentnX + CGx2全(I) * GScale * GZoom - Px) ^ 2 + (GentnY - CGy2全(I) * GScale * GZoom - Py) ^ 2
            If d < 最小 Then 最小 = d : 要素 = I : 端点 = 2
        Next I
        ' 要素 stays 0 only when CGcon is 0.
        If 要素 = 0 Then Exit Sub
        ' A left click selects an endpoint and a right click sets the target. Other buttons change
        ' nothing.
        If e.Button = MouseButtons.Left Then
            要素No = 要素
            端点No = 端点
        ElseIf e.Button = MouseButtons.Right Then
            目標要素No = 要素
            目標端点No = 端点
        End If
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        Ang全Y = HScrollBar1.Value
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        Ang全X = VScrollBar1.Value
    End Sub

    Private Sub CheckBox12_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox12.CheckedChanged
        文字表示非表示 = IIf(CheckBox12.Checked, 1, 0)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' 矢印ｷｰはﾎﾞﾀﾝやｽｸﾛｰﾙﾊﾞｰが先に使ってしまうので、ﾌｫｰﾑで先に受けて車0を動かす
        Select Case keyData
            Case Keys.Up
                ' Speed is not clamped, so repeated Down gives a negative value and the car moves
                ' backward.
                Speed = Speed + 10
            Case Keys.Down
                Speed = Speed - 10
            Case Keys.Left
                ' Handling is added to CarAngY on every tick, so it acts as a turn rate in degrees
                ' per tick, and Left raises the angle.
                Handling = Handling + 1
            Case Keys.Right
                Handling = Handling - 1
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        ' Returning True stops the arrow key from reaching the focused control.
        Return True
    End Function
End Class
