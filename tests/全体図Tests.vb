''' <summary>
''' Checks PictureBox5 handling on a fresh form from 開始: endpoint picking with the mouse, wheel
''' zoom, rotation by scroll bar, the small-text check box, and arrow-key driving of car 0. Mouse
''' events are raised through OnMouseDown, and keys go through the form's ProcessCmdKey, so the same
''' handlers run as in real use.
''' </summary>
Public Class 全体図Tests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        My.MyProject.Forms.Form1 = Nothing
    End Sub

    Private Sub ｸﾘｯｸ(f As Form1, b As MouseButtons, x As Integer, y As Integer)
        発生(f.PictureBox5, "OnMouseDown", New MouseEventArgs(b, 1, x, y, 0))
    End Sub

    Private Sub キー(f As Form1, k As Keys)
        ' ProcessCmdKey is Protected, hence the NonPublic lookup. For arrow keys only keyData is
        ' read, so an empty Message is enough.
        GetType(Form1).GetMethod("ProcessCmdKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {New Message(), k})
    End Sub

    <Fact>
    Sub 左ｸﾘｯｸで近い端点を中心にし_右ｸﾘｯｸで目標の印を付ける()
        Dim f As Form1 = 開始()
        ' On screen the line runs from (320, 160) to (420, 110).
        ｺｰｽ読込(Rec(True, 2, 1, 0, 0, 0, 100000, 50000, 0))
        Tick(f)
        ｸﾘｯｸ(f, MouseButtons.Left, 415, 112)
        ' (415, 112) is 29 squared pixels from endpoint 2 at (420, 110), much closer than endpoint
        ' 1 at (320, 160).
        Assert.Equal(New Integer() {1, 2}, New Integer() {要素No, 端点No})
        Tick(f)
        ' Centring endpoint 2 shifts the view by -100 and +50, so 320,160 becomes 220,210.
        Assert.Equal(New Integer() {220, 210}, New Integer() {GentnX, GentnY})
        ｸﾘｯｸ(f, MouseButtons.Right, 222, 208)
        ' A right click sets only the target, so the left-click selection stays.
        Assert.Equal(New Integer() {1, 1, 1, 2}, New Integer() {目標要素No, 目標端点No, 要素No, 端点No})
        Tick(f)
        ' Red pixels on both sides of endpoint 1, now drawn at (220, 210), mark the target.
        Assert.Equal(Color.Red.ToArgb(), 色(f.PictureBox5, 227, 203))
        Assert.Equal(Color.Red.ToArgb(), 色(f.PictureBox5, 213, 203))
        f.CheckBox8.Checked = True
        GentnX = 0
        Tick(f)
        ' With CheckBox8 checked, the tick leaves GentnX where it was set.
        Assert.Equal(0, GentnX)
    End Sub

    <Fact>
    Sub ﾎｲｰﾙで拡大縮小し_ｽｸﾛｰﾙで回して真上から見る()
        Dim f As Form1 = 開始()
        ｺｰｽ読込(Rec(True, 2, 1, 0, 0, 0, 100000, 0, 0), Rec(True, 2, 2, 0, 0, 0, 0, 0, 100000))
        Tick(f)
        ' At GZoom 1 the line ends at x 420, so x 440 is empty; zooming by 1.25 stretches it to
        ' 445.
        Assert.Equal(0, 色(f.PictureBox5, 440, 160))
        ' the wheel reaches the form from the focused control; it zooms only over the overview
        Cursor.Position = f.PointToScreen(New Point(1000, 700))
        発生(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
        ' The cursor is outside PictureBox5, so the wheel is ignored.
        Assert.Equal(1, GZoom, 6)
        Cursor.Position = f.PictureBox5.PointToScreen(New Point(320, 160))
        発生(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
        Tick(f)
        Assert.Equal(Color.White.ToArgb(), 色(f.PictureBox5, 440, 160))
        発生(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
        ' One notch down undoes the 1.25 zoom exactly.
        Assert.Equal(1, GZoom, 6)
        ' turned 90 and tilted -90, seen from above: z runs right and x runs down the screen
        f.VScrollBar1.Value = -90
        f.HScrollBar1.Value = 90
        Tick(f)
        Assert.Equal(色番号(2), 色(f.PictureBox5, 400, 160))
        Assert.Equal(Color.White.ToArgb(), 色(f.PictureBox5, 320, 200))
    End Sub

    <Fact>
    Sub 小さい文字はﾁｪｯｸした時だけ出る()
        Dim f As Form1 = 開始()
        ｺｰｽ読込(Rec(True, 18, 5, 50000, 50000, 0, 0, 0, "WWWW"))
        Tick(f)
        ' The label at (50000, 50000) sits near (370, 110), so this scans 40 pixels of row 118 for
        ' a bright green one.
        Dim 文字 = Function() Enumerable.Range(370, 40).Any(Function(x) Color.FromArgb(色(f.PictureBox5, x, 118)).G > 100)
        Assert.False(文字())
        f.CheckBox12.Checked = True
        Tick(f)
        Assert.True(文字())
    End Sub

    <Fact>
    Sub 矢印ｷｰで車0が進み_左へ曲がる()
        Dim f As Form1 = 開始()
        ｺｰｽ読込(Rec(True, 1, 1, 0, 0, 100, 0, 0, 0))
        キー(f, Keys.Up)
        Tick(f)
        ' Up sets Speed to 10, and at angle 0 the car moves only along z.
        Assert.Equal(New Double() {0, 10}, New Double() {CarLocX(0), CarLocZ(0)})
        ' The point at z 100 is now 90 ahead.
        Assert.Equal(90, CG1z1(1), 6)
        Assert.Equal(0, CG1x1(1), 6)
        キー(f, Keys.Left)
        Tick(f)
        Assert.Equal(1, CarAngY(0))
        ' Left sets Handling to 1, so this tick turns the car by 1 degree and moves it -10·sin 1°
        ' in x.
        Assert.Equal(-10 * Math.Sin(Math.PI / 180), CarLocX(0), 6)
        ' the point that was straight ahead moves right: the view has turned left
        Assert.True(CG1x1(1) > 1)
        f.CheckBox11.Checked = True
        Tick(f)
        ' With CheckBox11 checked, the tick sets GentnX back to 320.
        Assert.Equal(320, GentnX)
    End Sub
End Class
