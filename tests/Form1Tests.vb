''' <summary>
''' Drives Form1 by hand, one tick at a time, and checks pixels and shared values. Each test calls
''' 開始, which resets the module state, shows a fresh form and disables Timer1, so only explicit Tick
''' calls advance frames. Runs and courses are written to temporary files and loaded through the
''' same routines that the buttons use.
''' </summary>
Public Class 画面Tests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the default instance makes the next 開始 build a new form.
        My.MyProject.Forms.Form1 = Nothing
    End Sub

    <Fact>
    Sub 起動で色と全体図の枠が決まり_最初のｺﾏに十字と車0の印が出る()
        Dim f As Form1 = 開始()
        Assert.Equal(10, f.HScrollBar2.Value)
        Assert.Equal(Color.Black, f.PictureBox1.BackColor)
        Assert.False(f.GroupBox1.Visible)
        Assert.Equal(New Integer() {22, 255, 255, 0}, New Integer() {RGB(0, 22), RGB(1, 22), RGB(2, 22), RGB(3, 22)})
        ' PictureBox5 is expected to be 640×320, so Load puts the centre at 320,160.
        Assert.Equal(New Double() {640, 320, 320, 160}, New Double() {PBoxX, PBoxY, GentnX, GentnY})
        Tick(f)
        Assert.Equal(色番号(13), 色(f.PictureBox5, 350, 160))
        Assert.Equal(Color.Yellow.ToArgb(), 色(f.PictureBox5, 322, 160))
        Assert.Equal(0, 色(f.PictureBox1, 320, 200))
        Assert.Equal(0, 色(f.PictureBox5, 10, 10))
    End Sub

    <Fact>
    Sub 正面の線は透視の式どおりに描かれる()
        Dim f As Form1 = 開始()
        ｺｰｽ読込(Rec(True, 2, 1, 400, 0, 2000, 400, 200, 2000))
        Tick(f)
        ' x 400 at z 2000 with HScrollBar2 10: 200 pixels right of the centre 320; y 0 to 200 → 200 to 100
        Assert.Equal(Color.White.ToArgb(), 色(f.PictureBox1, 520, 150))
        ' The pixel 5 to the left and the pixel above the upper end must stay black, which pins
        ' the line to x 520 and keeps it below y 100.
        Assert.Equal(0, 色(f.PictureBox1, 515, 150))
        Assert.Equal(0, 色(f.PictureBox1, 520, 90))
    End Sub

    <Fact>
    Sub C_3d03b1_は90度で正面の点を右へ回す()
        開始()
        ｺｰｽ読込(Rec(True, 1, 1, 0, 0, 100, 0, 0, 0))
        ' The point is 100 straight ahead; at angle 90 it must come out at x 100 and z 0, to six
        ' decimal places.
        CarAngY(0) = 90
        C_3d03b1()
        Assert.Equal(100, CG1x1(1), 6)
        Assert.Equal(0, CG1z1(1), 6)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Sub ｺｰｽは両方の形式で点_線_文字を読む(新 As Boolean)
        開始()
        ' Each Rec takes kind, colour, x1, y1, z1, x2, y2, z2, or a label in the last place. The
        ' theory runs once for each file layout.
        Open_Fnm = 形ﾌｧｲﾙ(新, Rec(新, 1, 3, 1, 2, 3, 0, 0, 0), Rec(新, 2, 4, 10, 20, 30, 40, 50, 60), Rec(新, 18, 18, -5, 6, 7, 0, 0, "START"))
        ｺｰｽﾌｧｲﾙ選択()
        Assert.Equal(3, CGcon)
        Assert.Equal(New Integer() {1, 2, 18, 3, 4, 18}, New Integer() {CGopt(1), CGopt(2), CGopt(3), CGcol(1), CGcol(2), CGcol(3)})
        ' A kind 1 record is expected to copy its first point into the second, even though the
        ' file holds zeros there.
        Assert.Equal(New Double() {1, 2, 3, 1, 2, 3}, New Double() {orgCGx1(1), orgCGy1(1), orgCGz1(1), orgCGx2(1), orgCGy2(1), orgCGz2(1)})
        Assert.Equal(New Double() {10, 20, 30, 40, 50, 60}, New Double() {orgCGx1(2), orgCGy1(2), orgCGz1(2), orgCGx2(2), orgCGy2(2), orgCGz2(2)})
        Assert.Equal(New Double() {-5, 6, 7}, New Double() {orgCGx1(3), orgCGy1(3), orgCGz1(3)})
        Assert.Equal("START", CGtxt(3))
        ' Records that are not labels leave CGtxt empty.
        Assert.Equal("", CGtxt(2))
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Sub 走行は両方の形式で形と軌跡を読む(新 As Boolean)
        Dim f As Form1 = 開始()
        走行読込(f, 3, 21, 新)
        Assert.Equal(2, CARcon(3))
        ' 120 matches the z2 of the shape's line record.
        Assert.Equal(120, CARfront(3))
        Assert.Equal("A1", CARtxt(3, 2))
        Assert.Equal(New Double() {0, 30, 0, 0}, New Double() {CARx1(3, 2), CARy1(3, 2), CARz1(3, 2), CARz2(3, 2)})
        Assert.Equal(21, RecC(3))
        ' Frame f has Fowd 250f, so frame 21 gives 5250.
        Assert.Equal(5250, RecFowd(3, 21))
        ' Segments at frames 11 and 21, each back ten frames, with y negated
        Assert.Equal(2, 軌跡C(3))
        ' The first segment runs from frame 11 (110, -22000, 1100) back to frame 1 (10, -2000,
        ' 100), with y negated.
        Assert.Equal(New Double() {110, 22000, 1100, 10, 2000, 100}, New Double() {軌跡x1(3, 1), 軌跡y1(3, 1), 軌跡z1(3, 1), 軌跡x2(3, 1), 軌跡y2(3, 1), 軌跡z2(3, 1)})
    End Sub

    <Fact>
    Sub ﾁｪｯｸした走行は最初のｺﾏで番号付きで全体図に出る()
        Dim f As Form1 = 開始()
        走行読込(f, 2, 21)
        Tick(f)
        ' slots 1 to 3 are car 0's markers; then the run's line, its label and its number
        Assert.Equal(6, CGcon全)
        ' The shape's x1 of -50 plus frame 1's x of 10 gives -40, and frame 1's y of -2000 negated
        ' gives 2000.
        Assert.Equal(New Double() {-40, 2000, 23}, New Double() {CGx1全(4), CGy1全(4), CGcol全(4)})
        Assert.Equal("A1", CGtxt全(5))
        Assert.Equal("2", CGtxt全(6))
        Assert.Equal(New Double() {18, 23, 10, 32030}, New Double() {CGopt全(6), CGcol全(6), CGx1全(6), CGy1全(6)})
    End Sub

    <Fact>
    Sub 再生で車が動き_短い走行から止まり_最後に終わる()
        Dim f As Form1 = 開始()
        走行読込(f, 1, 21)
        走行読込(f, 2, 12)
        ｺｰｽ読込(Rec(True, 2, 1, 0, 0, 5000, 0, 100, 5000))
        ' Run 2 has only 12 frames, so it must stop before run 1.
        f.Button16.PerformClick()
        Assert.Equal(New Integer() {1, 1, 1, 0}, New Integer() {再生FG, 再生(1), 再生(2), 再生(3)})
        Assert.True(f.GroupBox1.Visible And f.Button31.Visible And f.Button32.Visible)
        Assert.False(f.Button33.Visible)
        Assert.Equal(Color.Red, f.Button16.ForeColor)
        Tick(f)
        Dim x全 As Double = CGx1全(5), x1 As Double = CG1x1(2)
        Tick(f)
        ' Frame x grows by 10 per frame, so one tick moves both the PictureBox5 item and the
        ' transformed shape by 10.
        Assert.Equal(10, CGx1全(5) - x全, 6)
        Assert.Equal(10, CG1x1(2) - x1, 6)
        ' The ticks so far have drawn frames 1 to 13, which is past run 2's 12 frames.
        Tick(f, 11)
        Assert.Equal(0, 再生(2))
        Assert.False(f.CheckBox2.Checked Or f.Button32.Visible)
        Assert.Equal(New Integer() {1, 1}, New Integer() {再生FG, 再生(1)})
        Assert.True(f.CheckBox1.Checked And f.GroupBox1.Visible)
        ' These ticks draw frames 14 to 21, the last of run 1, so playback is still on.
        Tick(f, 8)
        Assert.Equal(1, 再生FG)
        ' Frame 22 is beyond every run, so playback ends with 再生FG 3 and the controls are reset.
        Tick(f)
        Assert.Equal(3, 再生FG)
        Assert.False(f.GroupBox1.Visible Or f.CheckBox1.Checked Or f.Button31.Visible)
        Assert.Equal(Color.Black.ToArgb(), f.Button16.ForeColor.ToArgb())
    End Sub

    <Fact>
    Sub 再生なしのﾎﾞﾀﾝは何もしない()
        Dim f As Form1 = 開始()
        走行読込(f, 1, 12)
        ' With its box unchecked, the only loaded run is not a target, so the click leaves 再生FG at
        ' 0.
        f.CheckBox1.Checked = False
        f.Button16.PerformClick()
        Assert.Equal(0, 再生FG)
        Assert.False(f.GroupBox1.Visible)
    End Sub

    <Fact>
    Sub 軌跡は再生につれて伸び_全部出ると色が変わる()
        Dim f As Form1 = 開始()
        走行読込(f, 1, 21)
        走行読込(f, 2, 12)
        f.CheckBox8.Checked = True
        f.Button16.PerformClick()
        ' Counts PictureBox5 items of kind 2 with the given colour.
        Dim 数 = Function(c As Integer) Enumerable.Range(1, CGcon全).Count(Function(i) CGcol全(i) = c AndAlso CGopt全(i) = 2)
        Tick(f, 10)
        ' After frames 1 to 10, (10 - 1) \ 10 is 0, so no trail segment exists yet.
        Assert.Equal(0, 数(42) + 数(43))
        Tick(f)
        ' frame 11: one segment each; run 2 holds one, so it shows whole. Colour 22 also has car 0's two markers and run 1's line.
        Assert.Equal(New Integer() {4, 0, 1}, New Integer() {数(22), 数(42), 数(43)})
        Tick(f, 10)
        ' At frame 21 the trail count is 2, and run 1 now shows both of its segments.
        Assert.Equal(New Integer() {2, 1}, New Integer() {数(42), 数(43)})
    End Sub

    <Fact>
    Sub 走行からの眺めは速さと高度を出す()
        Dim f As Form1 = 開始()
        走行読込(f, 1, 21)
        走行読込(f, 2, 21)
        f.Button16.PerformClick()
        ' Button32 is index 2 in the playback button array.
        f.Button32.PerformClick()
        Assert.Equal(2, 再生View)
        Tick(f)
        ' Both "9" and "54" equal 0.036 times the Fowd of the frame drawn: 250 at frame 1 and 1500
        ' at frame 6.
        Assert.Equal("9", f.Label27.Text)
        Assert.False(f.Label29.Visible Or f.Label30.Visible)
        Assert.NotNull(f.PictureBox4.Image)
        Tick(f, 5)
        Assert.Equal("54", f.Label27.Text)
        Assert.True(f.Label29.Visible And f.Label30.Visible)
        Assert.Equal("12", f.Label29.Text)
    End Sub
End Class
