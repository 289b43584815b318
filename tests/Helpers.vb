<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: a fresh, shown Form1 whose frame loop the test ticks by hand, events raised
''' through the controls' own On… methods, and course, shape and run files in both layouts.
''' </summary>
Friend Module テスト補助
    Function 開始() As Form1
        My.MyProject.Forms.Form1 = Nothing
        CGcon = 0 : 再生FG = 0 : 再生con = 0 : 再生View = 0 : 軌跡Count = 0
        Array.Clear(再生, 0, 11) : Array.Clear(軌跡ON, 0, 11) : Array.Clear(CARcon, 0, 11) : Array.Clear(RecC, 0, 11)
        CarAngY(0) = 0 : CarLocX(0) = 0 : CarLocZ(0) = 0 : Speed = 0 : Handling = 0 : GZoom = 1
        要素No = 0 : 端点No = 0 : 目標要素No = 0 : 目標端点No = 0 : Ang全X = 0 : Ang全Y = 0 : 文字表示非表示 = 0
        Dim f As Form1 = My.MyProject.Forms.Form1
        f.Show()
        f.Timer1.Enabled = False
        Return f
    End Function

    Sub 発生(c As Object, 名前 As String, e As EventArgs)
        c.GetType().GetMethod(名前, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(c, New Object() {e})
    End Sub

    Sub Tick(f As Form1, Optional 回数 As Integer = 1)
        For I As Integer = 1 To 回数
            発生(f.Timer1, "OnTick", EventArgs.Empty)
        Next
    End Sub

    Function 色(p As PictureBox, x As Integer, y As Integer) As Integer
        Return CType(p.Image, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    Function 色番号(n As Integer) As Integer
        Return Color.FromArgb(RGB(1, n), RGB(2, n), RGB(3, n)).ToArgb()
    End Function

    ''' <summary>A record: kind, colour, x1, y1, z1, x2, y2, z2 (or label).</summary>
    Function Rec(新 As Boolean, ParamArray v() As Object) As String
        If 新 Then
            Return CStr(v(0)).PadLeft(2) & CStr(v(1)).PadLeft(3) & Space(15) & CStr(v(2)).PadLeft(20) & CStr(v(3)).PadLeft(20) &
                   CStr(v(4)).PadLeft(20) & CStr(v(5)).PadLeft(20) & CStr(v(6)).PadLeft(20) & CStr(v(7)).PadRight(80) & vbCrLf
        End If
        Return CStr(v(0)).PadLeft(5) & CStr(v(1)).PadLeft(3) & CStr(v(2)).PadLeft(15) & CStr(v(3)).PadLeft(15) &
               CStr(v(4)).PadLeft(15) & CStr(v(5)).PadLeft(15) & CStr(v(6)).PadLeft(15) & CStr(v(7)).PadRight(15) & vbCrLf
    End Function

    ''' <summary>Writes a shape or course file: two header records, then the given records.</summary>
    Function 形ﾌｧｲﾙ(新 As Boolean, ParamArray recs() As String) As String
        Dim p As String = Path.GetTempFileName()
        Dim 見出し As String = New String("H"c, If(新, 200, 98)) & vbCrLf
        File.WriteAllText(p, 見出し & 見出し & String.Join("", recs))
        Return p
    End Function

    ''' <summary>Writes a run of n frames; frame f is at (10f, -2000f, 100f) with Fowd 250f.</summary>
    Function 走行ﾌｧｲﾙ(n As Integer) As String
        Dim p As String = Path.GetTempFileName()
        Dim s As New Text.StringBuilder()
        For fr As Integer = 1 To n
            s.Append(fr & vbCrLf & "0" & vbCrLf & 250 * fr & vbCrLf & "0" & vbCrLf & 10 * fr & vbCrLf & -2000 * fr & vbCrLf & 100 * fr & vbCrLf)
        Next
        File.WriteAllText(p, s.ToString())
        Return p
    End Function

    ''' <summary>Loads a shape (a line and the label "A1") and an n-frame run into slot N, as Button2 does after its dialogs.</summary>
    Sub 走行読込(f As Form1, N As Integer, frames As Integer, Optional 新 As Boolean = True)
        RecFnm1 = 形ﾌｧｲﾙ(新, Rec(新, 2, 5, -50, 0, -100, 50, 0, 120), Rec(新, 18, 5, 0, 30, 0, 0, 0, "A1"))
        RecFnm2 = 走行ﾌｧｲﾙ(frames)
        RecFno = N
        RECﾌｧｲﾙ選択()
        軌跡ON(N) = 1
        CType(f.Controls.Find("CheckBox" & N, True)(0), CheckBox).Checked = True
    End Sub

    Sub ｺｰｽ読込(ParamArray recs() As String)
        Open_Fnm = 形ﾌｧｲﾙ(True, recs)
        ｺｰｽﾌｧｲﾙ選択()
    End Sub
End Module
