' Keeps the program's shared state in module-level arrays and turns course files, car-shape files
' and recorded-motion files into line drawings on Form1's picture boxes. ｺｰｽﾌｧｲﾙ選択 and ｺｰｽ要素 load
' the course into orgCG* with CGcon entries, and RECﾌｧｲﾙ選択 loads one car shape and its motion
' samples into slot RecFno. C_3d03b1 must run before DRAW: it places the course and the replaying
' cars relative to car slot 0 and rotates them for three viewing directions into CG1*, CG2* and
' CG3*. C_3d03b1_全 fills the *全 arrays and may set the centre GentnX/GentnY, and DRAW_全 then plots
' them flat in PictureBox5. DRAW_再生View builds its own CGV* copy and draws the scene from a
' replayed car's position into PictureBox4. The CGopt and CGcol slots after CGcon hold cars
' written by whichever of C_3d03b1 or DRAW_再生View ran last.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Media
Imports System.Drawing.Imaging
Module Module1
    ''' <summary>
    ''' d0 is the line buffer that RECﾌｧｲﾙ選択 reuses for each line of a motion file.
    ''' </summary>
    Public FormTTL As String, waveDir As String, waveFile As String, d0 As String, Cur_Dir As String
    '1000 Dimの変数
    Public SrchTyp As Integer, SrchTitl As String, SrchFilter As String, Flist() As String, Open_Fnm As String
    Public SrchDir As String = ""
    '1200 Cls_1 Constants
    Public PBox1X As Integer, PBox1Y As Integer, Gentn1X As Integer, Gentn1Y As Integer, GScale1 As Double
    Public PBox2X As Integer, PBox2Y As Integer, Gentn2X As Integer, Gentn2Y As Integer, GScale2 As Double
    Public PBox3X As Integer, PBox3Y As Integer, Gentn3X As Integer, Gentn3Y As Integer, GScale3 As Double
    ''' <summary>
    ''' These are the size, centre and scale of the PictureBox5 overview. DRAW_全 draws its crosshair
    ''' at the middle of PBoxX by PBoxY and plots each point at GentnX/GentnY plus the coordinate
    ''' times GScale × GZoom. C_3d03b1_全 may move GentnX/GentnY to centre a chosen point.
    ''' </summary>
    Public PBoxX As Integer, PBoxY As Integer, GentnX As Integer, GentnY As Integer, GScale As Double
    Public AngX As Double, AngY As Double, AngZ As Double, e_x As Double, e_y As Double
    Public Px As Double, Py As Double, Ppx As Double, Ppy As Double, StFG As Integer = 0 '0:開始点未定、1:開始点

    Public CLx1(10000) As Double, CLy1(10000) As Double, CLz1(10000) As Double
    Public CLx2(10000) As Double, CLy2(10000) As Double, CLz2(10000) As Double
    Public CLc As Integer = 0
    Public CLINEc As Integer = 0, CLINEx(10000) As Double, CLINEy(10000) As Double, CLINEy1(10000) As Double, CLINEy2(10000) As Double
    Public CLINEz(10000) As Double, CLINEstPT As Integer = 1, M_Button As Integer, Mouse_UpDwn As Integer
    Public 自動UP_DOWN As Integer = 0
    ''' <summary>
    ''' CAR_Height lifts replayed cars in C_3d03b1 and sets the height of the car marker lines in
    ''' C_3d03b1_全. The procedures here declare local Ang1X, Ang1Y and Ang1Z, which hide these
    ''' module fields, so they never change them.
    ''' </summary>
    Public Ang1X As Double, Ang1Y As Double, Ang1Z As Double, CAR_Height As Double


    Public CourseDir_prt As String = "", CarDir_prt As String = ""
    Public waveF(50) As String  '音ソース用
    Public player As SoundPlayer = Nothing
    Public player01 As SoundPlayer = Nothing
    Public player02 As SoundPlayer = Nothing
    Public player03 As SoundPlayer = Nothing
    Public player04 As SoundPlayer = Nothing
    Public player05 As SoundPlayer = Nothing
    Public player06 As SoundPlayer = Nothing
    Public player07 As SoundPlayer = Nothing
    Public player08 As SoundPlayer = Nothing
    Public player09 As SoundPlayer = Nothing
    Public player10 As SoundPlayer = Nothing
    Public player11 As SoundPlayer = Nothing
    Public player12 As SoundPlayer = Nothing
    Public player13 As SoundPlayer = Nothing
    Public player14 As SoundPlayer = Nothing
    Public player15 As SoundPlayer = Nothing
    Public player16 As SoundPlayer = Nothing
    Public player17 As SoundPlayer = Nothing
    Public player18 As SoundPlayer = Nothing
    Public player19 As SoundPlayer = Nothing
    Public player20 As SoundPlayer = Nothing
    Public player21 As SoundPlayer = Nothing
    Public player22 As SoundPlayer = Nothing
    Public player23 As SoundPlayer = Nothing
    Public player24 As SoundPlayer = Nothing
    Public player25 As SoundPlayer = Nothing
    Public player26 As SoundPlayer = Nothing
    Public player27 As SoundPlayer = Nothing
    Public player28 As SoundPlayer = Nothing
    Public player29 As SoundPlayer = Nothing
    Public player30 As SoundPlayer = Nothing
    Public player31 As SoundPlayer = Nothing
    Public player32 As SoundPlayer = Nothing
    Public player33 As SoundPlayer = Nothing
    Public player34 As SoundPlayer = Nothing
    Public player35 As SoundPlayer = Nothing
    Public player36 As SoundPlayer = Nothing
    Public player37 As SoundPlayer = Nothing
    Public player38 As SoundPlayer = Nothing


    Public CourseDir As String, CarDir As String
    ''' <summary>
    ''' GZoom multiplies GScale in the overview. Marker sizes in DRAW_全 and C_3d03b1_全 are divided
    ''' by GScale × GZoom, so they stay a fixed number of pixels at any zoom.
    ''' </summary>
    Public Speed As Integer = 0, Handling As Double = 0, GZoom As Double = 1.0
    ''' <summary>
    ''' Ang全Y and Ang全X are in degrees. C_3d03b1_全 turns the whole overview by Ang全Y about the
    ''' vertical axis and then by Ang全X.
    ''' </summary>
    Public Ang全X As Double = 0.0, Ang全Y As Double = 0.0, Ang全Z As Double = 0.0
    ''' <summary>
    ''' 要素No and 端点No pick an overview entry and one of its ends (1 is the first point, any other
    ''' value the second). C_3d03b1_全 centres the overview on that end when neither CheckBox11 nor
    ''' CheckBox8 is checked, and 0 in either field turns this off.
    ''' </summary>
    Public 要素No As Integer = 0, 端点No As Integer = 0
    ''' <summary>
    ''' Z_Height is added to every course y before projection. Z_視界 is the depth limit in DRAW's
    ''' visibility test.
    ''' </summary>
    Public Z_Height As Double = 0.0, Z_視界 As Double = 300000.0
    ''' <summary>
    ''' The drawing code reads rows 1 to 3 with a colour number as the column, so every colour
    ''' number drawn must lie in 0 to 500.
    ''' </summary>
    Public RGB(3, 500) As Integer  '0:色NO 1:R 2:G 3:B

    ''' <summary>
    ''' CGcon counts the loaded course entries, stored in slots 1 to CGcon of CGopt, CGcol, CGtxt
    ''' and orgCG*. The slots after CGcon receive the cars appended on each frame.
    ''' </summary>
    Public CGcon As Integer = 0
    Public CGopt(100000) As Integer, CGcol(100000) As Integer
    Public CGtxt(100000) As String
    ''' <summary>
    ''' CG1*, CG2* and CG3* hold both ends of every entry after C_3d03b1 has placed them relative to
    ''' car slot 0 and rotated them for the three directions drawn by DRAW in PictureBox1,
    ''' PictureBox2 and PictureBox3.
    ''' </summary>
    Public CG1x1(100000) As Double, CG1y1(100000) As Double, CG1z1(100000) As Double 'まずコースを描いてその後、車を描く
    Public CG1x2(100000) As Double, CG1y2(100000) As Double, CG1z2(100000) As Double 'まずコースを描いてその後、車を描く
    Public CG2x1(100000) As Double, CG2y1(100000) As Double, CG2z1(100000) As Double
    Public CG2x2(100000) As Double, CG2y2(100000) As Double, CG2z2(100000) As Double
    Public CG3x1(100000) As Double, CG3y1(100000) As Double, CG3z1(100000) As Double
    Public CG3x2(100000) As Double, CG3y2(100000) As Double, CG3z2(100000) As Double
    ''' <summary>
    ''' CGconPlus is the number of replayed-car entries that C_3d03b1 appended after CGcon. DRAW
    ''' loops up to CGcon + CGconPlus.
    ''' </summary>
    Public CGconPlus As Integer = 0
    ''' <summary>
    ''' CGcon全 counts the entries in the *全 overview arrays. C_3d03b1_全 resets and refills them, and
    ''' DRAW_全 may append two marker lines.
    ''' </summary>
    Public CGcon全 As Integer = 0
    Public CGopt全(100000) As Integer, CGcol全(100000) As Integer
    Public CGx1全(100000) As Double, CGy1全(100000) As Double, CGz1全(100000) As Double
    Public CGx2全(100000) As Double, CGy2全(100000) As Double, CGz2全(100000) As Double
    Public CGtxt全(100000) As String
    ''' <summary>
    ''' When 文字表示非表示 is 1, the overview also shows labels whose colour is below 20.
    ''' </summary>
    Public 文字表示非表示 As Integer = 0
    ''' <summary>
    ''' orgCG* keep the course end points exactly as loaded. The transforms read them on every frame
    ''' and never write them, so rotation does not build up over repeated frames.
    ''' </summary>
    Public orgCGx1(100000) As Double, orgCGy1(100000) As Double, orgCGz1(100000) As Double
    Public orgCGx2(100000) As Double, orgCGy2(100000) As Double, orgCGz2(100000) As Double
    ''' <summary>
    ''' CGV* are DRAW_再生View's working copy of the course plus the replayed cars, rebuilt on each
    ''' call.
    ''' </summary>
    Public CGVopt(100000) As Integer, CGVcol(100000) As Integer
    Public CGVx1(100000) As Double, CGVy1(100000) As Double, CGVz1(100000) As Double
    Public CGVx2(100000) As Double, CGVy2(100000) As Double, CGVz2(100000) As Double

    ''' <summary>
    ''' Car shapes are stored by slot 0 to 10: CARcon counts the entries, CARopt holds the kind (2
    ''' for a line, 18 for a label) and CARtxt the label text. Slot 0, with CarLocX(0), CarLocZ(0)
    ''' and CarAngY(0), is the car the views follow.
    ''' </summary>
    Public CARcon(10) As Integer
    Public CARopt(10, 3000) As Integer
    Public CARx1(10, 3000) As Double, CARy1(10, 3000) As Double, CARz1(10, 3000) As Double
    Public CARx2(10, 3000) As Double, CARy2(10, 3000) As Double, CARz2(10, 3000) As Double
    Public CARtxt(10, 3000) As String
    ''' <summary>
    ''' CARfront is the largest z among a loaded shape's line ends. It starts from 0 and is stored
    ''' as an Integer.
    ''' </summary>
    Public CARfront(10) As Integer
    ''' <summary>
    ''' CarAngY holds a heading in degrees and CarLoc* a position. Only index 0 is read here, as the
    ''' viewpoint for C_3d03b1 and as the car drawn in the overview.
    ''' </summary>
    Public CarAngY(10) As Double
    Public CarLocX(10) As Double, CarLocY(10) As Double, CarLocZ(10) As Double

    Public RecSTED As Integer = 0   '0:未定、1:録画ｽﾀｰﾄ 
    ''' <summary>
    ''' RecC(n) counts the motion samples loaded for slot n, which are stored from index 1. The Rec*
    ''' arrays hold, per sample, the values read from the motion file in this order.
    ''' </summary>
    Public RecC(10) As Integer
    Public RecAngY(10, 12000) As Double
    Public RecFowd(10, 12000) As Double
    Public RecCarAngY(10, 12000) As Double
    Public RecLocX(10, 12000) As Double, RecLocY(10, 12000) As Double, RecLocZ(10, 12000) As Double
    ''' <summary>
    ''' 軌跡C(n) counts the track segments of slot n. 軌跡ON(n) = 1 makes them shown, and 軌跡Count limits
    ''' how many are shown in C_3d03b1_全.
    ''' </summary>
    Public 軌跡Count As Integer = 0, 軌跡ON(10) As Integer, 軌跡C(10) As Integer
    ''' <summary>
    ''' Slots hold up to 12000 samples and up to 1200 segments, which is one segment per ten
    ''' samples.
    ''' </summary>
    Public 軌跡x1(10, 1200) As Double, 軌跡y1(10, 1200) As Double, 軌跡z1(10, 1200) As Double
    Public 軌跡x2(10, 1200) As Double, 軌跡y2(10, 1200) As Double, 軌跡z2(10, 1200) As Double

    ''' <summary>
    ''' When 再生FG is nonzero, the transforms place every slot with 再生(n) = 1 at the shared sample
    ''' index 再生con. 再生View is the slot whose viewpoint DRAW_再生View uses.
    ''' </summary>
    Public 再生FG As Integer = 0, 再生con As Integer = 0, 再生(10) As Integer, 再生View As Integer = 0
    Public RecF(2, 10) As String, RecCountDown As Integer, RecNo As Integer, 再生CountDown As Integer
    ''' <summary>
    ''' RecFno is the slot that RECﾌｧｲﾙ選択 fills. RecFnm1 names its shape file and RecFnm2 its motion
    ''' file.
    ''' </summary>
    Public RecFno As Integer, RecFnm1 As String, RecFnm2 As String
    Public StopWatchFG As Integer = 0, StopWatchC As Integer = 0, StopWatchLAP As Integer = 0, StopWatchCountDown As Integer
    ''' <summary>
    ''' 目標要素No and 目標端点No pick an overview entry and end that DRAW_全 marks with a cross. 0 in either
    ''' field disables the mark.
    ''' </summary>
    Public 目標FG As Integer = 0, 目標要素No As Integer = 0, 目標端点No As Integer = 0, 目標距離 As Integer


    ''' <summary>
    ''' This is the fixed-width record of the older layout: 5 + 3 + 6 × 15 + 2 = 100 characters. Its
    ''' text line without the two-character line end is therefore 98 long, and the readers use that
    ''' length to recognise the layout.
    ''' </summary>
    Structure YousoP_old
        <VBFixedString(5)> Public KIND_old As String
        <VBFixedString(3)> Public CGC_old As String
        <VBFixedString(15)> Public X1P_old As String
        <VBFixedString(15)> Public Y1P_old As String
        <VBFixedString(15)> Public Z1P_old As String
        <VBFixedString(15)> Public X2P_old As String
        <VBFixedString(15)> Public Y2P_old As String
        <VBFixedString(15)> Public Z2P_old As String
        <VBFixedString(2)> Public crlfP_old As String
    End Structure
    Public DatP_old As YousoP_old
    ''' <summary>
    ''' This is the fixed-width record of the newer layout: 2 + 3 + 15 + 5 × 20 + 80 + 2 = 202
    ''' characters, so a line of 200 characters plus the line end. For kind 18, the 80-character Z2P
    ''' field carries the label text.
    ''' </summary>
    Structure YousoP
        <VBFixedString(2)> Public KIND As String
        <VBFixedString(3)> Public CGC As String
        <VBFixedString(15)> Public PRM As String
        <VBFixedString(20)> Public X1P As String
        <VBFixedString(20)> Public Y1P As String
        <VBFixedString(20)> Public Z1P As String
        <VBFixedString(20)> Public X2P As String
        <VBFixedString(20)> Public Y2P As String
        <VBFixedString(80)> Public Z2P As String
        <VBFixedString(2)> Public crlfP As String
    End Structure
    Public DatP As YousoP
    ''' <summary>
    ''' Shows an open-file dialog built from SrchTitl, SrchDir and SrchFilter, and appends each
    ''' chosen path to Flist after whatever it already holds. Flist must already be allocated,
    ''' because UBound needs an array. For example, after ReDim Flist(0), one chosen file lands at
    ''' index 1 and index 0 keeps its value. Cancel leaves Flist unchanged.
    ''' </summary>
    Sub ﾌｧｲﾙ選択()
        Dim myOF As New OpenFileDialog()
        Dim fname As String

        myOF.Title = SrchTitl
        myOF.InitialDirectory = SrchDir
        myOF.Filter = SrchFilter
        If SrchTyp = 1 Then
            myOF.Multiselect = False
        Else
            myOF.Multiselect = True
        End If
        If myOF.ShowDialog() = DialogResult.OK Then
            If SrchTyp = 1 Then
                ' Each path grows the array by one and is written at the new last index. Preserve
                ' keeps the earlier entries.
                ReDim Preserve Flist(UBound(Flist) + 1)
                Flist(UBound(Flist)) = myOF.FileName
            Else
                for each fname In myOF.FileNames
                    ReDim Preserve Flist(UBound(Flist) + 1)
                    Flist(UBound(Flist)) = fname
                next
            End If
        End If
        myOF.Dispose()
    End Sub
    
    ''' <summary>
    ''' Loads slot RecFno: a car shape from RecFnm1 into the CAR* arrays, and motion samples from
    ''' RecFnm2 into Rec* and 軌跡*. The shape layout is chosen by the length of the file's first text
    ''' line. Any other length shows a message and leaves the shape as it was, but the motion file
    ''' is still read.
    ''' </summary>
    Sub RECﾌｧｲﾙ選択()
        Dim ln1 As String, ln As Long, kazu As Integer = 0
        ' The file is first opened as text only to measure its first line, then closed and
        ' reopened as random-access records of the matching length. File numbers 1 and 8 are
        ' fixed, so neither may be open elsewhere at that moment.
        FileOpen(1, RecFnm1, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, -1)
        ln1 = LineInput(1)
        FileClose(1)
        ' kazu is 1 for YousoP_old, 2 for YousoP, and 0 for neither.
        If ln1.Length = 98 Then
           kazu = 1
        ElseIf ln1.Length = 200 Then
           kazu = 2
        End If
    
        If kazu = 1 Then
           FileOpen(8, RecFnm1, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(DatP_old))
           ' The record count is the file length divided by the record length; for example, a
           ' 1000-byte old-layout file gives 10 records.
           Dim nn As Long = LOF(8) \ Len(DatP_old)
           ' Records 1 and 2 are read and discarded as headers. The loop then fetches records 3 to
           ' nn by number, so a file of two or fewer records gives an empty shape.
           FileGet(8, DatP_old)
           FileGet(8, DatP_old)
           CARfront(RecFno) = 0
           CARcon(RecFno) = 0
           For ln = 3 To nn
              FileGet(8, DatP_old, ln)
              ' Every record takes a slot, including kinds other than 2 and 18. For those kinds,
              ' the coordinates and text in that slot are left as they were from earlier loads.
              CARcon(RecFno) = CARcon(RecFno) + 1
              CARopt(RecFno, CARcon(RecFno)) = CInt(DatP_old.KIND_old)
    
              If CARopt(RecFno, CARcon(RecFno)) = 2 Then
                 CARx1(RecFno, CARcon(RecFno)) = CDbl(DatP_old.X1P_old)
                 CARy1(RecFno, CARcon(RecFno)) = CDbl(DatP_old.Y1P_old)
                 CARz1(RecFno, CARcon(RecFno)) = CDbl(DatP_old.Z1P_old)
                 CARx2(RecFno, CARcon(RecFno)) = CDbl(DatP_old.X2P_old)
                 CARy2(RecFno, CARcon(RecFno)) = CDbl(DatP_old.Y2P_old)
                 CARz2(RecFno, CARcon(RecFno)) = CDbl(DatP_old.Z2P_old)
                 CARtxt(RecFno, CARcon(RecFno)) = ""
                 ' CARfront keeps the largest z seen over the line ends. Assigning the Double to
                 ' this Integer rounds ties to even, so 123.5 becomes 124 and 122.5 becomes 122.
                 If CARfront(RecFno) < CARz1(RecFno, CARcon(RecFno)) Then CARfront(RecFno) = CARz1(RecFno, CARcon(RecFno))
                 If CARfront(RecFno) < CARz2(RecFno, CARcon(RecFno)) Then CARfront(RecFno) = CARz2(RecFno, CARcon(RecFno))
              ElseIf CARopt(RecFno, CARcon(RecFno)) = 18 Then
                 CARx1(RecFno, CARcon(RecFno)) = CDbl(DatP_old.X1P_old)
                 CARy1(RecFno, CARcon(RecFno)) = CDbl(DatP_old.Y1P_old)
                 CARz1(RecFno, CARcon(RecFno)) = CDbl(DatP_old.Z1P_old)
                 CARx2(RecFno, CARcon(RecFno)) = 0
                 CARy2(RecFno, CARcon(RecFno)) = 0
                 CARz2(RecFno, CARcon(RecFno)) = 0
                 ' A label keeps only its first point, and its text is the trimmed Z2P field.
                 CARtxt(RecFno, CARcon(RecFno)) = Trim(DatP_old.Z2P_old)
              End If
           Next ln
           FileClose(8)
        ElseIf kazu = 2 Then
           ' This branch repeats the older-layout steps with YousoP's field widths.
           FileOpen(8, RecFnm1, OpenMode.Random, OpenAccess.Default, OpenShare.Default, Len(DatP))
           Dim nn As Long = LOF(8) \ Len(DatP)
           FileGet(8, DatP)
           FileGet(8, DatP)
           CARfront(RecFno) = 0
           CARcon(RecFno) = 0
           For ln = 3 To nn
              FileGet(8, DatP, ln)
              CARcon(RecFno) = CARcon(RecFno) + 1
              CARopt(RecFno, CARcon(RecFno)) = CInt(DatP.KIND)
    
              If CARopt(RecFno, CARcon(RecFno)) = 2 Then
                 CARx1(RecFno, CARcon(RecFno)) = CDbl(DatP.X1P)
                 CARy1(RecFno, CARcon(RecFno)) = CDbl(DatP.Y1P)
                 CARz1(RecFno, CARcon(RecFno)) = CDbl(DatP.Z1P)
                 CARx2(RecFno, CARcon(RecFno)) = CDbl(DatP.X2P)
                 CARy2(RecFno, CARcon(RecFno)) = CDbl(DatP.Y2P)
                 CARz2(RecFno, CARcon(RecFno)) = CDbl(DatP.Z2P)
                 CARtxt(RecFno, CARcon(RecFno)) = ""
                 If CARfront(RecFno) < CARz1(RecFno, CARcon(RecFno)) Then CARfront(RecFno) = CARz1(RecFno, CARcon(RecFno))
                 If CARfront(RecFno) < CARz2(RecFno, CARcon(RecFno)) Then CARfront(RecFno) = CARz2(RecFno, CARcon(RecFno))
              ElseIf CARopt(RecFno, CARcon(RecFno)) = 18 Then
                 CARx1(RecFno, CARcon(RecFno)) = CDbl(DatP.X1P)
                 CARy1(RecFno, CARcon(RecFno)) = CDbl(DatP.Y1P)
                 CARz1(RecFno, CARcon(RecFno)) = CDbl(DatP.Z1P)
                 CARx2(RecFno, CARcon(RecFno)) = 0
                 CARy2(RecFno, CARcon(RecFno)) = 0
                 CARz2(RecFno, CARcon(RecFno)) = 0
                 CARtxt(RecFno, CARcon(RecFno)) = Trim(DatP.Z2P)
              End If
           Next ln
           FileClose(8)
        Else
           MsgBox("ﾌｧｲﾙ１行文字数異常：" & RecFnm1)
        End If
    
        ' The counters restart at zero, so the motion file replaces the slot's earlier samples and
        ' tracks instead of adding to them.
        RecC(RecFno) = 0
        軌跡C(RecFno) = 0
        FileOpen(1, RecFnm2, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, -1)
        ' Each sample is seven lines: one skipped line, then AngY, the forward value, the car
        ' heading, X, Y and Z, each parsed with CDbl. EOF is tested only before a sample, so a
        ' file must end on a sample boundary, and a partial sample raises a read error.
        Do Until EOF(1) = True
           RecC(RecFno) = RecC(RecFno) + 1
           d0 = LineInput(1)
           d0 = LineInput(1)
           RecAngY(RecFno, RecC(RecFno)) = CDbl(d0)
           d0 = LineInput(1)
           RecFowd(RecFno, RecC(RecFno)) = CDbl(d0)
           d0 = LineInput(1)
           RecCarAngY(RecFno, RecC(RecFno)) = CDbl(d0)
           d0 = LineInput(1)
           RecLocX(RecFno, RecC(RecFno)) = CDbl(d0)
           d0 = LineInput(1)
           RecLocY(RecFno, RecC(RecFno)) = CDbl(d0)
           d0 = LineInput(1)
           RecLocZ(RecFno, RecC(RecFno)) = CDbl(d0)
           ' From sample 11 on, every tenth sample (11, 21, 31 and so on) adds one segment joining
           ' it to the sample ten earlier, with Y negated to match how cars are drawn (shape y
           ' minus RecLocY). A file of 25 samples therefore gives two segments: 11 to 1 and 21 to
           ' 11.
           If RecC(RecFno) > 10 And RecC(RecFno) Mod 10 = 1 Then
              軌跡C(RecFno) = 軌跡C(RecFno) + 1
              軌跡x1(RecFno, 軌跡C(RecFno)) = RecLocX(RecFno, RecC(RecFno))
              軌跡y1(RecFno, 軌跡C(RecFno)) = -RecLocY(RecFno, RecC(RecFno))
              軌跡z1(RecFno, 軌跡C(RecFno)) = RecLocZ(RecFno, RecC(RecFno))
              軌跡x2(RecFno, 軌跡C(RecFno)) = RecLocX(RecFno, RecC(RecFno) - 10)
              軌跡y2(RecFno, 軌跡C(RecFno)) = -RecLocY(RecFno, RecC(RecFno) - 10)
              軌跡z2(RecFno, 軌跡C(RecFno)) = RecLocZ(RecFno, RecC(RecFno) - 10)
           End If
        Loop
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Loads course file Open_Fnm into the course arrays, slots 1 to CGcon. It has the layout of a
    ''' shape file, picked by the first line's length as in RECﾌｧｲﾙ選択; records 1 and 2 are headers,
    ''' and every record from 3 on is one course entry. Any other length shows a message and keeps
    ''' the course loaded before.
    ''' </summary>
    Sub ｺｰｽﾌｧｲﾙ選択()
        ' 旧 marks the older layout, and 長さ is the matching record length, 100 or 202.
        Dim ln1 As String, ln As Long, nn As Long, 旧 As Boolean, 長さ As Integer
        FileOpen(1, Open_Fnm, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, -1)
        ln1 = LineInput(1)
        FileClose(1)
        If ln1.Length <> 98 And ln1.Length <> 200 Then
           MsgBox("ﾌｧｲﾙ１行文字数異常：" & Open_Fnm)
           Exit Sub
        End If
        旧 = (ln1.Length = 98)
        長さ = If(旧, Len(DatP_old), Len(DatP))
        FileOpen(8, Open_Fnm, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 長さ)
        ' For example, a 2020-byte new-layout file gives 10 records, of which records 3 to 10
        ' become entries 1 to 8.
        nn = LOF(8) \ 長さ
        ' CGcon is reset only after the length check has passed. Each record then goes through
        ' ｺｰｽ要素, which advances CGcon.
        CGcon = 0
        For ln = 3 To nn
           If 旧 Then
              FileGet(8, DatP_old, ln)
              ｺｰｽ要素(DatP_old.KIND_old, DatP_old.CGC_old, DatP_old.X1P_old, DatP_old.Y1P_old, DatP_old.Z1P_old, DatP_old.X2P_old, DatP_old.Y2P_old, DatP_old.Z2P_old)
           Else
              FileGet(8, DatP, ln)
              ｺｰｽ要素(DatP.KIND, DatP.CGC, DatP.X1P, DatP.Y1P, DatP.Z1P, DatP.X2P, DatP.Y2P, DatP.Z2P)
           End If
        Next ln
        FileClose(8)
    End Sub

    ''' <summary>
    ''' Adds one course entry: kind 2 is a line from the first point to the second, kind 18 a label
    ''' Trim(Z2P) at the first point, and kind 1 a point. A point or label keeps its first point as
    ''' its second too.
    ''' </summary>
    Sub ｺｰｽ要素(KIND As String, CGC As String, X1P As String, Y1P As String, Z1P As String, X2P As String, Y2P As String, Z2P As String)
        ' Entries are written at CGcon + 1. A course of more than 100000 entries raises an index
        ' error.
        CGcon = CGcon + 1
        ' CInt and CDbl raise an error for a field that is not a number. That stops the load
        ' partway, with CGcon already advanced for the failing entry.
        CGopt(CGcon) = CInt(KIND)
        CGcol(CGcon) = CInt(CGC)
        orgCGx1(CGcon) = CDbl(X1P)
        orgCGy1(CGcon) = CDbl(Y1P)
        orgCGz1(CGcon) = CDbl(Z1P)
        ' Kinds other than 1, 2 and 18 are stored the same way, with both ends at the first point.
        orgCGx2(CGcon) = orgCGx1(CGcon)
        orgCGy2(CGcon) = orgCGy1(CGcon)
        orgCGz2(CGcon) = orgCGz1(CGcon)
        CGtxt(CGcon) = ""
        If CGopt(CGcon) = 2 Then
           orgCGx2(CGcon) = CDbl(X2P)
           orgCGy2(CGcon) = CDbl(Y2P)
           orgCGz2(CGcon) = CDbl(Z2P)
        ElseIf CGopt(CGcon) = 18 Then
           CGtxt(CGcon) = Trim(Z2P)
        End If
    End Sub

    ''' <summary>
    ''' Draws the three car views into PictureBox1, PictureBox2 and PictureBox3 from CG1*, CG2* and
    ''' CG3*, which C_3d03b1 must have filled for entries 1 to CGcon + CGconPlus. Each entry is
    ''' projected end by end, culled, and drawn according to its kind, and new bitmaps replace the
    ''' old images, which are disposed.
    ''' </summary>
    Sub DRAW()
        ' A zero-size PictureBox1 ends the call before any bitmap is made, because Bitmap rejects
        ' a zero width or height.
        If Form1.PictureBox1.Width < 1 Or Form1.PictureBox1.Height < 1 Then Exit Sub
        Dim I As Integer
        Dim myBitmap1 As Bitmap = New Bitmap(Form1.PictureBox1.Width, Form1.PictureBox1.Height) ' 描画先ＰｉｃｔｕｒｅＢｏｘとサイズを合わせる
        Dim g1 As Graphics = Graphics.FromImage(myBitmap1)
        Dim myBitmap2 As Bitmap = New Bitmap(Form1.PictureBox2.Width, Form1.PictureBox2.Height) ' 描画先ＰｉｃｔｕｒｅＢｏｘとサイズを合わせる
        Dim g2 As Graphics = Graphics.FromImage(myBitmap2)
        Dim myBitmap3 As Bitmap = New Bitmap(Form1.PictureBox3.Width, Form1.PictureBox3.Height) ' 描画先ＰｉｃｔｕｒｅＢｏｘとサイズを合わせる
        Dim g3 As Graphics = Graphics.FromImage(myBitmap3)
        Dim f1 As New Font("MS UI Gothic", 12)
        Dim f2 As New Font("MS UI Gothic", 8)
        Dim x1, x2, y1, y2 As Integer
        Dim x1d, x2d, y1d, y2d  As Double
        Dim wP1 As Pen, wP2 As Pen, wP3 As Pen

        'Pｘ＝ｶｰｿﾙ位置指定用　注）現在の位置

        PBox1X = Form1.PictureBox1.Width
        PBox1Y = Form1.PictureBox1.Height
        ' The centre is half the size, rounded to an Integer with ties to even: a width of 401
        ' gives 200.5, which is stored as 200.
        Gentn1X = PBox1X / 2
        Gentn1Y = PBox1Y / 2
        GScale1 = 1.0

        PBox2X = Form1.PictureBox2.Width
        PBox2Y = Form1.PictureBox2.Height
        Gentn2X = PBox2X / 2
        Gentn2Y = PBox2Y / 2
        GScale2 = 0.1

        PBox3X = Form1.PictureBox3.Width
        PBox3Y = Form1.PictureBox3.Height
        Gentn3X = PBox3X / 2
        Gentn3Y = PBox3Y / 2
        GScale3 = 0.1


        For I = 1 To CGcon + CGconPlus
           ' Culling comes first. At least one end must be in front (z > 0), and at least one end
           ' must be nearer than Z_視界 or higher than -Z_Height.
           If CG1z1(I) > 0 Or CG1z2(I) > 0 Then
               If CG1z1(I) < Z_視界 Or CG1z2(I) < Z_視界 Or CG1y1(I) > -Z_Height Or CG1y2(I) > -Z_Height Then
                   ' Box 1 keeps an entry when one end lies inside the horizontal cone |x| < 2z.
                   ' Boxes 2 and 3 use the narrower cone |x| < z.
                   If Math.Abs(CG1x1(I)) < CG1z1(I) * 2 Or Math.Abs(CG1x2(I)) < CG1z2(I) * 2 Then
                       ' For an end more than 11.111 in front, the perspective offset is
                       ' coordinate × scale × (HScrollBar2.Value × 100 / z). With the bar at 10,
                       ' an end at x = 500, z = 1000 gets 500 × 1 × 1 = 500, so it lands 500
                       ' pixels right of centre. Screen y is flipped because picture y grows
                       ' downward.
                       If CG1z1(I) > 11.111 Then
                          x1d = CG1x1(I) * GScale1 * ((Form1.HScrollBar2.Value) * 100 / CG1z1(I))
                          y1d = CG1y1(I) * GScale1 * ((Form1.HScrollBar2.Value) * 100 / CG1z1(I))
                          ' Assigning to the Integer x1 rounds to the nearest pixel, and a
                          ' projected value beyond the Integer range raises an overflow error.
                          x1 = Gentn1X + x1d
                          y1 = Gentn1Y - y1d
                       ElseIf CG1z1(I) < -11.111 Then
                          x1d = (CG1x2(I) + (CG1x1(I) - CG1x2(I)) * CG1z2(I) / (CG1z2(I) - CG1z1(I))) * GScale1
                          y1d = (CG1y2(I) + (CG1y1(I) - CG1y2(I)) * CG1z2(I) / (CG1z2(I) - CG1z1(I))) * GScale1
                          x1 = Gentn1X + x1d
                          y1 = Gentn1Y - y1d
                       Else
                          x1 = Gentn1X + (CG1x1(I) * GScale1)
                          y1 = Gentn1Y - (CG1y1(I) * GScale1)
                       End If
                       If CG1z2(I) > 11.111 Then
                          x2d = CG1x2(I) * GScale1 * ((Form1.HScrollBar2.Value) * 100 / CG1z2(I))
                          y2d = CG1y2(I) * GScale1 * ((Form1.HScrollBar2.Value) * 100 / CG1z2(I))
                          x2 = Gentn1X + x2d
                          y2 = Gentn1Y - y2d
                       ElseIf CG1z2(I) < -11.111 Then
                          x2d = (CG1x1(I) + (CG1x2(I) - CG1x1(I)) * CG1z1(I) / (CG1z1(I) - CG1z2(I))) * GScale1
                          y2d = (CG1y1(I) + (CG1y2(I) - CG1y1(I)) * CG1z1(I) / (CG1z1(I) - CG1z2(I))) * GScale1
                          x2 = Gentn1X + x2d
                          y2 = Gentn1Y - y2d
                       Else
                          x2 = Gentn1X + (CG1x2(I) * GScale1)
                          y2 = Gentn1Y - (CG1y2(I) * GScale1)
                       End If
                       ' The screen test rejects an entry only when both ends are past the same
                       ' edge.
                       If x1 >= 0 Or x2 >= 0 Then
                           If y1 >= 0 Or y2 >= 0 Then
                               If x1 <= PBox1X Or x2 <= PBox1X Then
                                   If y1 <= PBox1Y Or y2 <= PBox1Y Then
                                       Dim W As Integer
                                       ' Line widths in box 1 depend on colour: 4 gives 5 pixels,
                                       ' 20 to 29 give 2, and all others give 1.
                                       If CGcol(I) = 4 Then
                                          W = 5
                                       ElseIf CGcol(I) >= 20 And CGcol(I) < 30 Then
                                          W = 2
                                       Else
                                          W = 1
                                       End If

                                       ' Pens take their colour from rows 1 to 3 of the RGB table
                                       ' at the entry's colour number. A new pair of pens is made
                                       ' and disposed for every drawn entry.
                                       wP1 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), W)
                                       wP2 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), 3)
                                       ' Kind 1 is drawn as a small square around the end, kind 2
                                       ' as a line, and kind 18 as its text at the first end.
                                       If CGopt(I) = 1 Then
                                           g1.DrawRectangle(wP2, x1 - 1, y1 - 1, 2, 2)
                                       ElseIf CGopt(I) = 2 Then
                                           ' Colour-4 lines are skipped when both ends are farther
                                           ' than 7 × (8000 - Z_Height); with Z_Height at 0, that
                                           ' is beyond z = 56000. Colour-111 lines appear only
                                           ' while CheckBox13 is checked.
                                           If CGcol(I) = 4 And CG1z1(I) > 7 * (8000 - Z_Height) And CG1z2(I) > 7 * (8000 - Z_Height) Then
                                           ElseIf CGcol(I) = 111 Then
                                               If Form1.CheckBox13.Checked = True Then g1.DrawLine(wP1, x1, y1, x2, y2)
                                           Else
                                               g1.DrawLine(wP1, x1, y1, x2, y2)
                                           End If
                                       ElseIf CGopt(I) = 18 Then
                                           ' Colour-18 labels use the small font and are drawn up
                                           ' to z = 10 × (88000 - Z_Height). Other labels must be
                                           ' within z = 5 × (20000 - Z_Height), within 300 pixels
                                           ' of the centre horizontally, and at y of -500000 or
                                           ' above.
                                           If CGcol(I) = 18 Then
                                              If CG1z1(I) <= 10 * (88000 - Z_Height) Then g1.DrawString(CGtxt(I), f2, Brushes.LightGreen, x1, y1)
                                           Else
                                              If CG1z1(I) <= 5 * (20000 - Z_Height) And Math.Abs(x1 - Gentn1X) <= 300 And CG1y1(I) >= -500000 Then
                                                 g1.DrawString(CGtxt(I), f1, Brushes.LightGreen, x1, y1)
                                              End If
                                           End If
                                       End If
                                       wP1.Dispose()
                                       wP2.Dispose()
                                   End If
                               End If
                           End If
                       End If
                   End If
               End If
           End If
    
           ' Boxes 2 and 3 repeat the projection but flip x as well (centre minus offset) and use
           ' the bar value plus 5. Only kind-2 lines are drawn in these boxes.
           If CG2z1(I) > 0 Or CG2z2(I) > 0 Then
               If CG2z1(I) < Z_視界 Or CG2z2(I) < Z_視界 Or CG2y1(I) > -Z_Height Or CG2y2(I) > -Z_Height Then
                   If Math.Abs(CG2x1(I)) < CG2z1(I) Or Math.Abs(CG2x2(I)) < CG2z2(I) Then
                       If CG2z1(I) > 11.111 Then
                          x1 = Gentn2X - (CG2x1(I) * GScale2 * ((Form1.HScrollBar2.Value + 5) * 100 / CG2z1(I)))
                          y1 = Gentn2Y - (CG2y1(I) * GScale2 * ((Form1.HScrollBar2.Value + 5) * 100 / CG2z1(I)))
                       ElseIf CG2z1(I) < -11.111 Then
                          x1 = Gentn2X - ((CG2x2(I) + (CG2x1(I) - CG2x2(I)) * CG2z2(I) / (CG2z2(I) - CG2z1(I))) * GScale2)
                          y1 = Gentn2Y - ((CG2y2(I) + (CG2y1(I) - CG2y2(I)) * CG2z2(I) / (CG2z2(I) - CG2z1(I))) * GScale2)
                       Else
                          x1 = Gentn2X - CG2x1(I) * GScale2
                          y1 = Gentn2Y - CG2y1(I) * GScale2
                       End If
                       If CG2z2(I) > 11.111 Then
                          x2 = Gentn2X - (CG2x2(I) * GScale2 * ((Form1.HScrollBar2.Value + 5) * 100 / CG2z2(I)))
                          y2 = Gentn2Y - (CG2y2(I) * GScale2 * ((Form1.HScrollBar2.Value + 5) * 100 / CG2z2(I)))
                       ElseIf CG2z2(I) < -11.111 Then
                          x2 = Gentn2X - ((CG2x1(I) + (CG2x2(I) - CG2x1(I)) * CG2z1(I) / (CG2z1(I) - CG2z2(I))) * GScale2)
                          y2 = Gentn2Y - ((CG2y1(I) + (CG2y2(I) - CG2y1(I)) * CG2z1(I) / (CG2z1(I) - CG2z2(I))) * GScale2)
                       Else
                          x2 = Gentn2X - CG2x2(I) * GScale2
                          y2 = Gentn2Y - CG2y2(I) * GScale2
                       End If
        
                       Dim W As Integer
                       ' In boxes 2 and 3, colour 20 and above draws 2 pixels wide and anything
                       ' below 20 draws 1.
                       If CGcol(I) >= 20 Then
                          W = 2
                       Else
                          W = 1
                       End If

                       wP2 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), W)
                       wP3 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), 3)
                       ' The empty branches reject an entry when both ends are past the same edge
                       ' of box 2.
                       If x1 < 0 And x2 < 0 Then
                       Else
                           If y1 < 0 And y2 < 0 Then
                           Else
                               If x1 > PBox2X And x2 > PBox2X Then
                               Else
                                   If y1 > PBox2Y And y2 > PBox2Y Then
                                   Else
                                       If CGopt(I) = 2 Then
                                          If CGcol(I) = 111 Then
                                             If Form1.CheckBox13.Checked = True Then g2.DrawLine(wP2, x1, y1, x2, y2)
                                          Else
                                             g2.DrawLine(wP2, x1, y1, x2, y2)
                                          End If
                                       End If
                                   End If
                               End If
                           End If
                       End If
                       wP2.Dispose()
                       wP3.Dispose()
                   End If
               End If
           End If
    
           ' Box 3 repeats box 2 using the CG3* points.
           If CG3z1(I) > 0 Or CG3z2(I) > 0 Then
               If CG3z1(I) < Z_視界 Or CG3z2(I) < Z_視界 Or CG3y1(I) > -Z_Height Or CG3y2(I) > -Z_Height Then
                   If Math.Abs(CG3x1(I)) < CG3z1(I) Or Math.Abs(CG3x2(I)) < CG3z2(I) Then
                       If CG3z1(I) > 11.111 Then
                          x1 = Gentn3X - (CG3x1(I) * GScale3 * ((Form1.HScrollBar2.Value + 5) * 100 / CG3z1(I)))
                          y1 = Gentn3Y - (CG3y1(I) * GScale3 * ((Form1.HScrollBar2.Value + 5) * 100 / CG3z1(I)))
                       ElseIf CG3z1(I) < -11.111 Then
                          x1 = Gentn3X - ((CG3x2(I) + (CG3x1(I) - CG3x2(I)) * CG3z2(I) / (CG3z2(I) - CG3z1(I))) * GScale3)
                          y1 = Gentn3Y - ((CG3y2(I) + (CG3y1(I) - CG3y2(I)) * CG3z2(I) / (CG3z2(I) - CG3z1(I))) * GScale3)
                       Else
                          x1 = Gentn3X - CG3x1(I) * GScale3
                          y1 = Gentn3Y - CG3y1(I) * GScale3
                       End If
                       If CG3z2(I) > 11.111 Then
                          x2 = Gentn3X - (CG3x2(I) * GScale3 * ((Form1.HScrollBar2.Value + 5) * 100 / CG3z2(I)))
                          y2 = Gentn3Y - (CG3y2(I) * GScale3 * ((Form1.HScrollBar2.Value + 5) * 100 / CG3z2(I)))
                       ElseIf CG3z2(I) < -11.111 Then
                          x2 = Gentn3X - ((CG3x1(I) + (CG3x2(I) - CG3x1(I)) * CG3z1(I) / (CG3z1(I) - CG3z2(I))) * GScale3)
                          y2 = Gentn3Y - ((CG3y1(I) + (CG3y2(I) - CG3y1(I)) * CG3z1(I) / (CG3z1(I) - CG3z2(I))) * GScale3)
                       Else
                          x2 = Gentn3X - CG3x2(I) * GScale3
                          y2 = Gentn3Y - CG3y2(I) * GScale3
                       End If
        
                       Dim W As Integer
                       If CGcol(I) >= 20 Then
                          W = 2
                       Else
                          W = 1
                       End If

                       wP2 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), W)
                       wP3 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), 3)
                       If x1 < 0 And x2 < 0 Then
                       Else
                           If y1 < 0 And y2 < 0 Then
                           Else
                               If x1 > PBox3X And x2 > PBox3X Then
                               Else
                                   If y1 > PBox3Y And y2 > PBox3Y Then
                                   Else
                                       If CGopt(I) = 2 Then
                                          If CGcol(I) = 111 Then
                                             If Form1.CheckBox13.Checked = True Then g3.DrawLine(wP2, x1, y1, x2, y2)
                                          Else
                                             g3.DrawLine(wP2, x1, y1, x2, y2)
                                          End If
                                       End If
                                   End If
                               End If
                           End If
                       End If
                       wP2.Dispose()
                       wP3.Dispose()
                   End If
               End If
           End If
        Next I
        ' Each old image is disposed before the new bitmap is assigned, so each picture box keeps
        ' only the latest bitmap between frames.
        g1.Dispose()
        f1.Dispose()
        f2.Dispose()
        If Form1.PictureBox1.Image IsNot Nothing Then Form1.PictureBox1.Image.Dispose()
        Form1.PictureBox1.Image = myBitmap1
        g2.Dispose()
        If Form1.PictureBox2.Image IsNot Nothing Then Form1.PictureBox2.Image.Dispose()
        Form1.PictureBox2.Image = myBitmap2
        g3.Dispose()
        If Form1.PictureBox3.Image IsNot Nothing Then Form1.PictureBox3.Image.Dispose()
        Form1.PictureBox3.Image = myBitmap3
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Draws the flat overview into PictureBox5 from CG*全, which C_3d03b1_全 must fill first. x and
    ''' y map to pixels as GentnX + x × GScale × GZoom and GentnY - y × GScale × GZoom, and z is
    ''' ignored. Colour numbers decide line widths and label brushes.
    ''' </summary>
    Sub DRAW_全()
        Dim myBitmap As Bitmap = New Bitmap(Form1.PictureBox5.Width, Form1.PictureBox5.Height) ' 描画先ＰｉｃｔｕｒｅＢｏｘとサイズを合わせる

        Dim g As Graphics = Graphics.FromImage(myBitmap)
        Dim f3 As New Font("MS UI Gothic", 9)
        Dim f4 As New Font("MS UI Gothic", 15)

        Dim I, x1, y1, x2, y2, W As Integer, wP3 As Pen

        ' The crosshair is 80 pixels wide and 40 tall, drawn in colour 13 around the box middle,
        ' whatever GentnX/GentnY hold.
        wP3 = New Pen(Color.FromArgb(RGB(1, 13), RGB(2, 13), RGB(3, 13)), 1)
        x1 = (PBoxX / 2) + 40
        y1 = (PBoxY / 2) + 0
        x2 = (PBoxX / 2) - 40
        y2 = (PBoxY / 2) - 0
        g.DrawLine(wP3, x1, y1, x2, y2)
        x1 = (PBoxX / 2) + 0
        y1 = (PBoxY / 2) + 20
        x2 = (PBoxX / 2) - 0
        y2 = (PBoxY / 2) - 20
        g.DrawLine(wP3, x1, y1, x2, y2)
        wP3.Dispose()


        ' When both 目標要素No and 目標端点No are set, two diagonal colour-24 lines are appended, crossing
        ' at that entry's chosen end. The half-size is 10 / (GScale × GZoom) world units, which
        ' maps to 10 pixels; with GScale 0.01 and GZoom 2 it is 500 units. The lines are added
        ' after the rotation in C_3d03b1_全, so the cross stays screen-aligned. A second call
        ' without a rebuild appends the cross again.
        If 目標要素No <> 0 And 目標端点No <> 0 Then
            If 目標端点No = 1 Then
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 2
                CGcol全(CGcon全) = 24
                CGx1全(CGcon全) = CGx1全(目標要素No) + (10 / (GScale * GZoom))
                CGy1全(CGcon全) = CGy1全(目標要素No) + (10 / (GScale * GZoom))
                CGx2全(CGcon全) = CGx1全(目標要素No) - (10 / (GScale * GZoom))
                CGy2全(CGcon全) = CGy1全(目標要素No) - (10 / (GScale * GZoom))
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 2
                CGcol全(CGcon全) = 24
                CGx1全(CGcon全) = CGx1全(目標要素No) + (10 / (GScale * GZoom))
                CGy1全(CGcon全) = CGy1全(目標要素No) - (10 / (GScale * GZoom))
                CGx2全(CGcon全) = CGx1全(目標要素No) - (10 / (GScale * GZoom))
                CGy2全(CGcon全) = CGy1全(目標要素No) + (10 / (GScale * GZoom))
            Else
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 2
                CGcol全(CGcon全) = 24
                CGx1全(CGcon全) = CGx2全(目標要素No) + (10 / (GScale * GZoom))
                CGy1全(CGcon全) = CGy2全(目標要素No) + (10 / (GScale * GZoom))
                CGx2全(CGcon全) = CGx2全(目標要素No) - (10 / (GScale * GZoom))
                CGy2全(CGcon全) = CGy2全(目標要素No) - (10 / (GScale * GZoom))
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 2
                CGcol全(CGcon全) = 24
                CGx1全(CGcon全) = CGx2全(目標要素No) + (10 / (GScale * GZoom))
                CGy1全(CGcon全) = CGy2全(目標要素No) - (10 / (GScale * GZoom))
                CGx2全(CGcon全) = CGx2全(目標要素No) - (10 / (GScale * GZoom))
                CGy2全(CGcon全) = CGy2全(目標要素No) + (10 / (GScale * GZoom))
            End If
        End If

        ' The mapping is orthographic, and y is flipped so that a larger y draws higher.
        For I = 1 To CGcon全
            x1 = GentnX + CGx1全(I) * GScale * GZoom
            y1 = GentnY - CGy1全(I) * GScale * GZoom
            x2 = GentnX + CGx2全(I) * GScale * GZoom
            y2 = GentnY - CGy2全(I) * GScale * GZoom
            ' Widths by colour: 20 gives 2 pixels, 21 to 40 give 4, above 40 gives 2, and all
            ' others give 1.
            If CGcol全(I) = 20 Then
                W = 2
            ElseIf CGcol全(I) > 20 And CGcol全(I) <= 40 Then
                W = 4
            ElseIf CGcol全(I) > 40 Then
                W = 2
            Else
                W = 1
            End If

            Dim wP1 As Pen, wP2 As Pen
            wP1 = New Pen(Color.FromArgb(RGB(1, CGcol全(I)), RGB(2, CGcol全(I)), RGB(3, CGcol全(I))), W)
            wP2 = New Pen(Color.FromArgb(RGB(1, CGcol全(I)), RGB(2, CGcol全(I)), RGB(3, CGcol全(I))), 3)
            If CGopt全(I) = 2 Then
                If CGcol全(I) = 111 Then
                   If Form1.CheckBox13.Checked = True Then g.DrawLine(wP1, x1, y1, x2, y2)
                Else
                   g.DrawLine(wP1, x1, y1, x2, y2)
                End If
            ElseIf CGopt全(I) = 18 Then
                ' Labels below colour 20 show only when 文字表示非表示 is 1. Colours 20 and 21 are white,
                ' 22 to 28 each have a fixed brush, and higher colours fall back to white, all in
                ' the larger font.
                If CGcol全(I) < 20 Then
                    If 文字表示非表示 = 1 Then g.DrawString(CGtxt全(I), f3, Brushes.LightGreen, x1, y1)
                ElseIf CGcol全(I) <= 21 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.White, x1, y1)
                ElseIf CGcol全(I) = 22 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.Yellow, x1, y1)
                ElseIf CGcol全(I) = 23 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.LightGreen, x1, y1)
                ElseIf CGcol全(I) = 24 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.Red, x1, y1)
                ElseIf CGcol全(I) = 25 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.LightBlue, x1, y1)
                ElseIf CGcol全(I) = 26 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.Orange, x1, y1)
                ElseIf CGcol全(I) = 27 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.OrangeRed, x1, y1)
                ElseIf CGcol全(I) = 28 Then
                    g.DrawString(CGtxt全(I), f4, Brushes.Gold, x1, y1)
                Else
                    g.DrawString(CGtxt全(I), f4, Brushes.White, x1, y1)
                End If
            End If
            wP1.Dispose()
            wP2.Dispose()
        Next I
        g.Dispose()
        f3.Dispose()
        f4.Dispose()
        If Form1.PictureBox5.Image IsNot Nothing Then Form1.PictureBox5.Image.Dispose()
        Form1.PictureBox5.Image = myBitmap
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Draws the scene as seen from sample 再生con of slot 再生View into PictureBox4, without depending
    ''' on C_3d03b1. It copies the course into CGV*, appends the other replaying cars at their
    ''' samples, shifts everything by the viewing car's recorded position and turns it by that car's
    ''' heading. It then projects and draws the result much as DRAW does for box 1, at scale 0.5.
    ''' </summary>
    Sub DRAW_再生View()
        Dim I, J, x1, y1, x2, y2, W As Integer, CAgl As Double, Rgl As Double, Xa1 As Double, Xa2 As Double
        Dim x1a, x2a, y1a, y2a, z1a, z2a As Double, x1b, x2b, z1b, z2b As Double, CGVN As Integer = 0
        ' Starting from orgCG* on each call means no transform carries over between frames.
        For I = 1 To CGcon
            CGVopt(I) = CGopt(I)
            CGVcol(I) = CGcol(I)
            CGVx1(I) = orgCGx1(I)
            CGVy1(I) = orgCGy1(I)
            CGVz1(I) = orgCGz1(I)
            CGVx2(I) = orgCGx2(I)
            CGVy2(I) = orgCGy2(I)
            CGVz2(I) = orgCGz2(I)
        Next I
        If 再生FG <> 0 Then
            ' Slots 1 to 10 are checked. The viewing slot updates the readouts instead of being
            ' added, so its own shape is not drawn.
            For I = 1 To 10
                If 再生View = I Then
                    ' Label27 shows 9 × RecFowd / 250; for example, 500 shows 18.
                    Form1.Label27.Text = 9 * RecFowd(I, 再生con) / 250
                    ' Label29 and Label30 appear only when the recorded Y is below -10000. Label29
                    ' shows -Y / 1000 with no decimals, so Y = -25400 shows 25.
                    If RecLocY(I, 再生con) < -10000 Then
                        Form1.Label29.Visible = True
                        Form1.Label30.Visible = True
                        Form1.Label29.Text = Format(-RecLocY(I, 再生con) / 1000, "#0")
                    Else
                        Form1.Label29.Visible = False
                        Form1.Label30.Visible = False
                    End If
                ElseIf 再生(I) = 1 Then
                    For J = 1 To CARcon(I)
                        ' The car shape turns about the vertical axis by minus its recorded
                        ' heading, using x' = x cos a + z sin a and z' = z cos a - x sin a. At a =
                        ' 90°, a point at (x 0, z 100) moves to (x 100, z 0).
                        Rgl = -1 * RecCarAngY(I, 再生con) * Math.PI / 180
                        Xa1 = CARx1(I, J)
                        Xa2 = CARx2(I, J)
                        z1a = CARz1(I, J)
                        z2a = CARz2(I, J)
                        If Rgl <> 0 Then
                            x1b = Xa1 * Math.Cos(Rgl) + (z1a * Math.Sin(Rgl))
                            x2b = Xa2 * Math.Cos(Rgl) + (z2a * Math.Sin(Rgl))
                            z1b = (z1a * Math.Cos(Rgl)) - (Xa1 * Math.Sin(Rgl))
                            z2b = (z2a * Math.Cos(Rgl)) - (Xa2 * Math.Sin(Rgl))
                            Xa1 = x1b
                            Xa2 = x2b
                            z1a = z1b
                            z2a = z2b
                        End If
                        ' Cars go into CGV* after the course and get colour 21 + slot. Their y is
                        ' the shape's y minus the recorded Y.
                        CGVN = CGVN + 1
                        CGopt(CGcon + CGVN) = CARopt(I, J)
                        CGcol(CGcon + CGVN) = 21 + I
                        CGVx1(CGcon + CGVN) = Xa1 + RecLocX(I, 再生con)
                        CGVy1(CGcon + CGVN) = CARy1(I, J) - (RecLocY(I, 再生con))
                        CGVz1(CGcon + CGVN) = z1a + RecLocZ(I, 再生con)
                        CGVx2(CGcon + CGVN) = Xa2 + RecLocX(I, 再生con)
                        CGVy2(CGcon + CGVN) = CARy2(I, J) - (RecLocY(I, 再生con))
                        CGVz2(CGcon + CGVN) = z2a + RecLocZ(I, 再生con)
                    Next J
                End If
            Next I
        End If

        ' Every entry is shifted by the viewing car's recorded position and turned by plus its
        ' heading, the inverse of the turn applied to car shapes, so the scene appears in the
        ' viewing car's own axes. Y is added back because cars were placed at shape y minus the
        ' recorded Y.
        CAgl = RecCarAngY(再生View, 再生con) * Math.PI / 180   '時計
        For I = 1 To CGcon + CGVN
            CGVx1(I) = CGVx1(I) - RecLocX(再生View, 再生con)
            CGVy1(I) = CGVy1(I) + (RecLocY(再生View, 再生con))
            CGVz1(I) = CGVz1(I) - RecLocZ(再生View, 再生con)
            CGVx2(I) = CGVx2(I) - RecLocX(再生View, 再生con)
            CGVy2(I) = CGVy2(I) + (RecLocY(再生View, 再生con))
            CGVz2(I) = CGVz2(I) - RecLocZ(再生View, 再生con)

            x1a = CGVx1(I)
            y1a = CGVy1(I)
            z1a = CGVz1(I)
            x2a = CGVx2(I)
            y2a = CGVy2(I)
            z2a = CGVz2(I)
            If CAgl <> 0 Then
                x1b = x1a * Math.Cos(CAgl) + (z1a * Math.Sin(CAgl))
                x2b = x2a * Math.Cos(CAgl) + (z2a * Math.Sin(CAgl))
                z1b = (z1a * Math.Cos(CAgl)) - (x1a * Math.Sin(CAgl))
                z2b = (z2a * Math.Cos(CAgl)) - (x2a * Math.Sin(CAgl))
                x1a = x1b
                x2a = x2b
                z1a = z1b
                z2a = z2b
            End If
            CGVx1(I) = x1a
            CGVy1(I) = y1a
            CGVz1(I) = z1a
            CGVx2(I) = x2a
            CGVy2(I) = y2a
            CGVz2(I) = z2a
        Next I
        Dim myBitmap As Bitmap = New Bitmap(Form1.PictureBox4.Width, Form1.PictureBox4.Height) ' 描画先ＰｉｃｔｕｒｅＢｏｘとサイズを合わせる
        Dim g As Graphics = Graphics.FromImage(myBitmap)
        Dim f1 As New Font("MS UI Gothic", 12)
        Dim f2 As New Font("MS UI Gothic", 8)
        Dim PBox4X, PBox4Y As Integer
        Dim Gentn4X, Gentn4Y As Integer
        Dim x1d, x2d, y1d, y2d, GScale4 As Double
        Dim wP1 As Pen, wP2 As Pen

        PBox4X = Form1.PictureBox4.Width
        PBox4Y = Form1.PictureBox4.Height
        Gentn4X = PBox4X / 2
        Gentn4Y = PBox4Y / 2
        ' The scale is 0.5, and HScrollBar2 is the perspective factor, as in DRAW's box 1.
        GScale4 = 0.5

        For I = 1 To CGcon + CGVN
            ' Culling and projection match DRAW's box 1 except that there is no Z_視界 test.
            If CGVz1(I) > 0 Or CGVz2(I) > 0 Then
                If Math.Abs(CGVx1(I)) < CGVz1(I) * 2 Or Math.Abs(CGVx2(I)) < CGVz2(I) * 2 Then
                    If CGVz1(I) > 11.111 Then
                        x1d = CGVx1(I) * GScale4 * ((Form1.HScrollBar2.Value) * 100 / CGVz1(I))
                        y1d = CGVy1(I) * GScale4 * ((Form1.HScrollBar2.Value) * 100 / CGVz1(I))
                        x1 = Gentn4X + x1d
                        y1 = Gentn4Y - y1d
                    ElseIf CGVz1(I) < -11.111 Then
                        x1d = (CGVx2(I) + (CGVx1(I) - CGVx2(I)) * CGVz2(I) / (CGVz2(I) - CGVz1(I))) * GScale4
                        y1d = (CGVy2(I) + (CGVy1(I) - CGVy2(I)) * CGVz2(I) / (CGVz2(I) - CGVz1(I))) * GScale4
                        x1 = Gentn4X + x1d
                        y1 = Gentn4Y - y1d
                    Else
                        x1 = Gentn4X + (CGVx1(I) * GScale4)
                        y1 = Gentn4Y - (CGVy1(I) * GScale4)
                    End If
                    If CGVz2(I) > 11.111 Then
                        x2d = CGVx2(I) * GScale4 * ((Form1.HScrollBar2.Value) * 100 / CGVz2(I))
                        y2d = CGVy2(I) * GScale4 * ((Form1.HScrollBar2.Value) * 100 / CGVz2(I))
                        x2 = Gentn4X + x2d
                        y2 = Gentn4Y - y2d
                    ElseIf CGVz2(I) < -11.111 Then
                        x2d = (CGVx1(I) + (CGVx2(I) - CGVx1(I)) * CGVz1(I) / (CGVz1(I) - CGVz2(I))) * GScale4
                        y2d = (CGVy1(I) + (CGVy2(I) - CGVy1(I)) * CGVz1(I) / (CGVz1(I) - CGVz2(I))) * GScale4
                        x2 = Gentn4X + x2d
                        y2 = Gentn4Y - y2d
                    Else
                        x2 = Gentn4X + (CGVx2(I) * GScale4)
                        y2 = Gentn4Y - (CGVy2(I) * GScale4)
                    End If

                    If x1 >= 0 Or x2 >= 0 Then
                        If y1 >= 0 Or y2 >= 0 Then
                            If x1 <= PBox4X Or x2 <= PBox4X Then
                                If y1 <= PBox4Y Or y2 <= PBox4Y Then
                                    ' Colour 4 draws 2 pixels wide here instead of 5.
                                    If CGcol(I) = 4 Then
                                       W = 2
                                    ElseIf CGcol(I) >= 20 And CGcol(I) < 30 Then
                                       W = 2
                                    Else
                                       W = 1
                                    End If

                                    wP1 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), W)
                                    wP2 = New Pen(Color.FromArgb(RGB(1, CGcol(I)), RGB(2, CGcol(I)), RGB(3, CGcol(I))), 3)
                                    If CGopt(I) = 1 Then
                                        g.DrawRectangle(wP2, x1 - 1, y1 - 1, 2, 2)
                                    ElseIf CGopt(I) = 2 Then
                                        ' Distance limits use each end's own y instead of
                                        ' Z_Height, and colour-111 lines are never drawn in this
                                        ' view.
                                        If CGcol(I) = 4 And CGVz1(I) > 7 * (8000 - CGVy1(I)) And CGVz2(I) > 7 * (8000 - CGVy2(I)) Then
                                       
                                        ElseIf CGcol(I) <> 111 Then
                                            g.DrawLine(wP1, x1, y1, x2, y2)
                                        End If
                                    ElseIf CGopt(I) = 18 Then
                                        If CGcol(I) = 18 Then
                                           If CGVz1(I) <= 10 * (88000 - CGVy1(I)) Then g.DrawString(CGtxt(I), f2, Brushes.LightGreen, x1, y1)
                                        Else
                                           If CGVz1(I) <= 5 * (20000 - CGVy1(I)) And Math.Abs(x1 - Gentn4X) <= 300 And CGVy1(I) >= -500000 Then
                                              g.DrawString(CGtxt(I), f1, Brushes.LightGreen, x1, y1)
                                           End If
                                        End If
                                    End If
                                    wP1.Dispose()
                                    wP2.Dispose()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next I
        g.Dispose()
        f1.Dispose()
        f2.Dispose()
        If Form1.PictureBox4.Image IsNot Nothing Then Form1.PictureBox4.Image.Dispose()
        Form1.PictureBox4.Image = myBitmap
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Prepares the three car views. It appends the replaying cars after the course, places every
    ''' entry relative to car slot 0, and rotates each entry by three yaw angles: CarAngY(0) into
    ''' CG1*, CarAngY(0) + 170° into CG2* and CarAngY(0) - 170° into CG3*, which DRAW then reads.
    ''' </summary>
    Sub C_3d03b1()
        Dim I, J As Integer
        Dim Sita1, Sita2, Sita3, Sita4, Ang1X, Ang1Y, Ang1Z As Double
        Dim A_X1, A_Y1, A_Z1, A_X2, A_Y2, A_Z2 As Double
        Dim A_X3, A_Y3, A_Z3, A_X4, A_Y4, A_Z4 As Double
        Dim A_X5, A_Y5, A_Z5, A_X6, A_Y6, A_Z6 As Double

        ' CGconPlus restarts at zero on each call, so only the cars replaying now occupy the slots
        ' after CGcon.
        CGconPlus = 0
        If 再生FG <> 0 Then
            For I = 1 To 10
                If 再生(I) = 1 Then
                    For J = 1 To CARcon(I)
                        ' Each replayed shape is turned by minus its heading at sample 再生con and
                        ' placed at its recorded position relative to CarLocX(0) and CarLocZ(0).
                        ' Its y is raised by CAR_Height plus Z_Height, and its colour is 21 +
                        ' slot.
                        Ang1Y = -1 * RecCarAngY(I, 再生con) * Math.PI / 180
                        A_X1 = CARx1(I, J)
                        A_Y1 = CARy1(I, J)
                        A_Z1 = CARz1(I, J)
                        A_X2 = CARx2(I, J)
                        A_Y2 = CARy2(I, J)
                        A_Z2 = CARz2(I, J)
                        If Ang1Y <> 0 Then
                            Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                            Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                            Sita3 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                            Sita4 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                            A_X1 = Sita1
                            A_X2 = Sita2
                            A_Z1 = Sita3
                            A_Z2 = Sita4
                        End If
                        CGconPlus = CGconPlus + 1
                        CGopt(CGcon + CGconPlus) = CARopt(I, J)
                        CGcol(CGcon + CGconPlus) = 21 + I
                        CG1x1(CGcon + CGconPlus) = A_X1 + RecLocX(I, 再生con) - CarLocX(0)
                        CG1y1(CGcon + CGconPlus) = A_Y1 - RecLocY(I, 再生con) + CAR_Height + Z_Height
                        CG1z1(CGcon + CGconPlus) = A_Z1 + RecLocZ(I, 再生con) - CarLocZ(0)
                        CG1x2(CGcon + CGconPlus) = A_X2 + RecLocX(I, 再生con) - CarLocX(0)
                        CG1y2(CGcon + CGconPlus) = A_Y2 - RecLocY(I, 再生con) + CAR_Height + Z_Height
                        CG1z2(CGcon + CGconPlus) = A_Z2 + RecLocZ(I, 再生con) - CarLocZ(0)
                        CGtxt(CGcon + CGconPlus) = CARtxt(I, J)
                    Next J
                End If
            Next I
        End If

        ' Course entries are placed relative to car slot 0 from orgCG*, with Z_Height added to y.
        ' Unlike the cars, they get no CAR_Height.
        For I = 1 To CGcon
            CG1x1(I) = orgCGx1(I) - CarLocX(0)
            CG1y1(I) = orgCGy1(I) + Z_Height
            CG1z1(I) = orgCGz1(I) - CarLocZ(0)
            CG1x2(I) = orgCGx2(I) - CarLocX(0)
            CG1y2(I) = orgCGy2(I) + Z_Height
            CG1z2(I) = orgCGz2(I) - CarLocZ(0)
        Next I

        Ang1Y = CarAngY(0) * Math.PI / 180
        Ang1X = 0
        Ang1Z = 0
        Dim Ang2Y, Ang2X, Ang2Z As Double
        Dim Ang3Y, Ang3X, Ang3Z As Double
        ' The second and third angles differ from the first by 170° either way. With CarAngY(0) =
        ' 0 they are 170° and -170°, each 10° away from the reverse direction.
        Ang2Y = (CarAngY(0) + (2 * 85)) * Math.PI / 180
        Ang2X = 0
        Ang2Z = 0
        Ang3Y = (CarAngY(0) - (2 * 85)) * Math.PI / 180
        Ang3X = 0
        Ang3Z = 0
        ' Three copies of each entry are rotated independently. The Y angles turn x and z, and the
        ' X and Z rotation blocks below are skipped because those angles are set to 0 above.
        For I = 1 To CGcon + CGconPlus
            A_X1 = CG1x1(I)
            A_Y1 = CG1y1(I)
            A_Z1 = CG1z1(I)
            A_X2 = CG1x2(I)
            A_Y2 = CG1y2(I)
            A_Z2 = CG1z2(I)
            A_X3 = CG1x1(I)
            A_Y3 = CG1y1(I)
            A_Z3 = CG1z1(I)
            A_X4 = CG1x2(I)
            A_Y4 = CG1y2(I)
            A_Z4 = CG1z2(I)
            A_X5 = CG1x1(I)
            A_Y5 = CG1y1(I)
            A_Z5 = CG1z1(I)
            A_X6 = CG1x2(I)
            A_Y6 = CG1y2(I)
            A_Z6 = CG1z2(I)
            If Ang1Y <> 0 Then
                Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                Sita3 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                Sita4 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                A_X1 = Sita1
                A_X2 = Sita2
                A_Z1 = Sita3
                A_Z2 = Sita4
            End If
            If Ang2Y <> 0 Then
                Sita1 = A_X3 * Math.Cos(Ang2Y) + A_Z3 * Math.Sin(Ang2Y)
                Sita2 = A_X4 * Math.Cos(Ang2Y) + A_Z4 * Math.Sin(Ang2Y)
                Sita3 = A_Z3 * Math.Cos(Ang2Y) - A_X3 * Math.Sin(Ang2Y)
                Sita4 = A_Z4 * Math.Cos(Ang2Y) - A_X4 * Math.Sin(Ang2Y)
                A_X3 = Sita1
                A_X4 = Sita2
                A_Z3 = Sita3
                A_Z4 = Sita4
            End If
            If Ang3Y <> 0 Then
                Sita1 = A_X5 * Math.Cos(Ang3Y) + A_Z5 * Math.Sin(Ang3Y)
                Sita2 = A_X6 * Math.Cos(Ang3Y) + A_Z6 * Math.Sin(Ang3Y)
                Sita3 = A_Z5 * Math.Cos(Ang3Y) - A_X5 * Math.Sin(Ang3Y)
                Sita4 = A_Z6 * Math.Cos(Ang3Y) - A_X6 * Math.Sin(Ang3Y)
                A_X5 = Sita1
                A_X6 = Sita2
                A_Z5 = Sita3
                A_Z6 = Sita4
            End If


            If Ang1X <> 0 Then
                Sita1 = A_Y1 * Math.Cos(Ang1X) - A_Z1 * Math.Sin(Ang1X)
                Sita2 = A_Y2 * Math.Cos(Ang1X) - A_Z2 * Math.Sin(Ang1X)
                Sita3 = A_Y1 * Math.Sin(Ang1X) + A_Z1 * Math.Cos(Ang1X)
                Sita4 = A_Y2 * Math.Sin(Ang1X) + A_Z2 * Math.Cos(Ang1X)
                A_Y1 = Sita1
                A_Y2 = Sita2
                A_Z1 = Sita3
                A_Z2 = Sita4
            End If
            If Ang2X <> 0 Then
                Sita1 = A_Y3 * Math.Cos(Ang2X) - A_Z3 * Math.Sin(Ang2X)
                Sita2 = A_Y4 * Math.Cos(Ang2X) - A_Z4 * Math.Sin(Ang2X)
                Sita3 = A_Y3 * Math.Sin(Ang2X) + A_Z3 * Math.Cos(Ang2X)
                Sita4 = A_Y4 * Math.Sin(Ang2X) + A_Z4 * Math.Cos(Ang2X)
                A_Y3 = Sita1
                A_Y4 = Sita2
                A_Z3 = Sita3
                A_Z4 = Sita4
            End If
            If Ang3X <> 0 Then
                Sita1 = A_Y5 * Math.Cos(Ang3X) - A_Z5 * Math.Sin(Ang3X)
                Sita2 = A_Y6 * Math.Cos(Ang3X) - A_Z6 * Math.Sin(Ang3X)
                Sita3 = A_Y5 * Math.Sin(Ang3X) + A_Z5 * Math.Cos(Ang3X)
                Sita4 = A_Y6 * Math.Sin(Ang3X) + A_Z6 * Math.Cos(Ang3X)
                A_Y5 = Sita1
                A_Y6 = Sita2
                A_Z5 = Sita3
                A_Z6 = Sita4
            End If

            If Ang1Z <> 0 Then
                Sita1 = A_X1 * Math.Cos(Ang1Z) - A_Y1 * Math.Sin(Ang1Z)
                Sita2 = A_X2 * Math.Cos(Ang1Z) - A_Y2 * Math.Sin(Ang1Z)
                Sita3 = A_X1 * Math.Sin(Ang1Z) + A_Y1 * Math.Cos(Ang1Z)
                Sita4 = A_X2 * Math.Sin(Ang1Z) + A_Y2 * Math.Cos(Ang1Z)
                A_X1 = Sita1
                A_X2 = Sita2
                A_Y1 = Sita3
                A_Y2 = Sita4
            End If
            If Ang2Z <> 0 Then
                Sita1 = A_X3 * Math.Cos(Ang2Z) - A_Y3 * Math.Sin(Ang2Z)
                Sita2 = A_X4 * Math.Cos(Ang2Z) - A_Y4 * Math.Sin(Ang2Z)
                Sita3 = A_X3 * Math.Sin(Ang2Z) + A_Y3 * Math.Cos(Ang2Z)
                Sita4 = A_X4 * Math.Sin(Ang2Z) + A_Y4 * Math.Cos(Ang2Z)
                A_X3 = Sita1
                A_X4 = Sita2
                A_Y3 = Sita3
                A_Y4 = Sita4
            End If
            If Ang3Z <> 0 Then
                Sita1 = A_X5 * Math.Cos(Ang3Z) - A_Y5 * Math.Sin(Ang3Z)
                Sita2 = A_X6 * Math.Cos(Ang3Z) - A_Y6 * Math.Sin(Ang3Z)
                Sita3 = A_X5 * Math.Sin(Ang3Z) + A_Y5 * Math.Cos(Ang3Z)
                Sita4 = A_X6 * Math.Sin(Ang3Z) + A_Y6 * Math.Cos(Ang3Z)
                A_X5 = Sita1
                A_X6 = Sita2
                A_Y5 = Sita3
                A_Y6 = Sita4
            End If

            ' The results overwrite CG1* in place. That is why CG1* is refilled from orgCG* and
            ' the car arrays on each call before rotating.
            CG1x1(I) = A_X1
            CG1y1(I) = A_Y1
            CG1z1(I) = A_Z1
            CG1x2(I) = A_X2
            CG1y2(I) = A_Y2
            CG1z2(I) = A_Z2
            CG2x1(I) = A_X3
            CG2y1(I) = A_Y3
            CG2z1(I) = A_Z3
            CG2x2(I) = A_X4
            CG2y2(I) = A_Y4
            CG2z2(I) = A_Z4
            CG3x1(I) = A_X5
            CG3y1(I) = A_Y5
            CG3z1(I) = A_Z5
            CG3x2(I) = A_X6
            CG3y2(I) = A_Y6
            CG3z2(I) = A_Z6
        Next I
    End Sub
    ''' <summary>
    ''' Builds the overview list in the *全 arrays and, when asked, the overview centre. The list
    ''' holds, in order: the course; car slot 0's shape plus three marker lines, turned by its
    ''' heading and placed at its location; recorded cars, each followed by a number label; and the
    ''' tracks when CheckBox8 is checked. Finally everything is turned by Ang全Y and then Ang全X.
    ''' </summary>
    Sub C_3d03b1_全()
        Dim I, N As Integer
        Dim Sita1, Sita2, Ang1X, Ang1Y As Double
        Dim A_X1, A_Y1, A_Z1, A_X2, A_Y2, A_Z2 As Double
        CGcon全 = 0
        For I = 1 To CGcon
            CGcon全 = CGcon全 + 1
            CGopt全(CGcon全) = CGopt(I)
            CGcol全(CGcon全) = CGcol(I)
            CGx1全(CGcon全) = orgCGx1(I)
            CGy1全(CGcon全) = orgCGy1(I) + Z_Height
            CGz1全(CGcon全) = orgCGz1(I)
            CGx2全(CGcon全) = orgCGx2(I)
            CGy2全(CGcon全) = orgCGy2(I) + Z_Height
            CGz2全(CGcon全) = orgCGz2(I)
            CGtxt全(CGcon全) = CGtxt(I)
        Next I
        ' Car slot 0 is added in colour 20 from its shape coordinates. The loop after the markers
        ' moves it into place.
        For I = 1 To CARcon(0)
            CGcon全 = CGcon全 + 1
            CGopt全(CGcon全) = CARopt(0, I)
            CGcol全(CGcon全) = 20
            CGx1全(CGcon全) = CARx1(0, I)
            CGy1全(CGcon全) = CARy1(0, I)
            CGz1全(CGcon全) = CARz1(0, I)
            CGx2全(CGcon全) = CARx2(0, I)
            CGy2全(CGcon全) = CARy2(0, I)
            CGz2全(CGcon全) = CARz2(0, I)
            CGtxt全(CGcon全) = CARtxt(0, I)
        Next I
        ' Three marker lines go at CGcon全 + 1 to CGcon全 + 3: a horizontal and a vertical colour-22
        ' bar, each 8 pixels long, crossing at CAR_Height, and a colour-20 line from z = 0 to z =
        ' -20 pixels. Dividing by GScale × GZoom makes these lengths pixels, so at GScale × GZoom
        ' = 0.1 a bar spans ±40 units.
        CGopt全(CGcon全 + 1) = 2
        CGcol全(CGcon全 + 1) = 22
        CGx1全(CGcon全 + 1) = 4 / (GScale * GZoom)
        CGy1全(CGcon全 + 1) = CAR_Height
        CGz1全(CGcon全 + 1) = 0
        CGx2全(CGcon全 + 1) = -4 / (GScale * GZoom)
        CGy2全(CGcon全 + 1) = CAR_Height
        CGz2全(CGcon全 + 1) = 0
        CGtxt全(CGcon全 + 1) = ""
        CGopt全(CGcon全 + 2) = 2
        CGcol全(CGcon全 + 2) = 22
        CGx1全(CGcon全 + 2) = 0
        CGy1全(CGcon全 + 2) = CAR_Height + (4 / (GScale * GZoom))
        CGz1全(CGcon全 + 2) = 0
        CGx2全(CGcon全 + 2) = 0
        CGy2全(CGcon全 + 2) = CAR_Height - (4 / (GScale * GZoom))
        CGz2全(CGcon全 + 2) = 0
        CGtxt全(CGcon全 + 2) = ""
        CGopt全(CGcon全 + 3) = 2
        CGcol全(CGcon全 + 3) = 20
        CGx1全(CGcon全 + 3) = 0
        CGy1全(CGcon全 + 3) = CAR_Height
        CGz1全(CGcon全 + 3) = 0 / (GScale * GZoom)
        CGx2全(CGcon全 + 3) = 0
        CGy2全(CGcon全 + 3) = CAR_Height
        CGz2全(CGcon全 + 3) = -20 / (GScale * GZoom)
        CGtxt全(CGcon全 + 3) = ""

        ' Only slot 0's shape and the three markers (indexes CGcon + 1 to CGcon + CARcon(0) + 3)
        ' are turned by minus CarAngY(0) and moved by CarLocX(0) and CarLocZ(0). Their y stays as
        ' given, with no Z_Height.
        Ang1Y = -1 * CarAngY(0) * Math.PI / 180
        For I = CGcon + 1 To CGcon + CARcon(0) + 3
            A_X1 = CGx1全(I)
            A_Y1 = CGy1全(I)
            A_Z1 = CGz1全(I)
            A_X2 = CGx2全(I)
            A_Y2 = CGy2全(I)
            A_Z2 = CGz2全(I)
            If Ang1Y <> 0 Then
                Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                A_X1 = Sita1
                A_X2 = Sita2
            End If
            CGx1全(I) = A_X1 + CarLocX(0)
            CGy1全(I) = A_Y1
            CGz1全(I) = A_Z1 + CarLocZ(0)
            CGx2全(I) = A_X2 + CarLocX(0)
            CGy2全(I) = A_Y2
            CGz2全(I) = A_Z2 + CarLocZ(0)
        Next I
        ' This counts the three markers written past CGcon全 above.
        CGcon全 = CGcon全 + 3

        ' When 再生FG is 0, each checked CheckBox1 to CheckBox7 shows its slot's car at recorded
        ' sample 1, in colour 21 + slot.
        If 再生FG = 0 Then
            If Form1.CheckBox1.Checked = True Then
                N = 1
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                ' A kind-18 label holding the slot number follows each car, placed 30000 above the
                ' car's last entry. For a shape with no entries, it is placed relative to the
                ' entry before it instead.
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "1"
            End If
            If Form1.CheckBox2.Checked = True Then
                N = 2
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "2"
            End If
            If Form1.CheckBox3.Checked = True Then
                N = 3
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "3"
            End If
            If Form1.CheckBox4.Checked = True Then
                N = 4
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "4"
            End If
            If Form1.CheckBox5.Checked = True Then
                N = 5
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "5"
            End If
            If Form1.CheckBox6.Checked = True Then
                N = 6
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "6"
            End If
            If Form1.CheckBox7.Checked = True Then
                N = 7
                For I = 1 To CARcon(N)
                    Ang1Y = -1 * RecCarAngY(N, 1) * Math.PI / 180
                    A_X1 = CARx1(N, I)
                    A_Y1 = CARy1(N, I)
                    A_Z1 = CARz1(N, I)
                    A_X2 = CARx2(N, I)
                    A_Y2 = CARy2(N, I)
                    A_Z2 = CARz2(N, I)
                    If Ang1Y <> 0 Then
                        Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                        Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                        A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                        A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                        A_X1 = Sita1
                        A_X2 = Sita2
                    End If
                    CGcon全 = CGcon全 + 1
                    CGopt全(CGcon全) = CARopt(N, I)
                    CGcol全(CGcon全) = 21 + N
                    CGx1全(CGcon全) = A_X1 + RecLocX(N, 1)
                    CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 1)) + Z_Height
                    CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 1)
                    CGx2全(CGcon全) = A_X2 + RecLocX(N, 1)
                    CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 1)) + Z_Height
                    CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 1)
                    CGtxt全(CGcon全) = CARtxt(N, I)
                Next I
                CGcon全 = CGcon全 + 1
                CGopt全(CGcon全) = 18
                CGcol全(CGcon全) = 21 + N
                CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                CGx2全(CGcon全) = 0
                CGy2全(CGcon全) = 0
                CGz2全(CGcon全) = 0
                CGtxt全(CGcon全) = "7"
            End If
        Else
            ' During replay, a slot whose samples are used up (再生con > RecC) is switched off.
            ' Slots 1 to 7 also clear their check box, hide their button, and reset 再生View to 0 if
            ' it pointed at them.
            For N = 1 To 10
                If 再生(N) = 1 Then
                    If 再生con > RecC(N) Then
                        再生(N) = 0
                        If N = 1 Then
                            Form1.CheckBox1.Checked = False
                            Form1.Button31.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        If N = 2 Then
                            Form1.CheckBox2.Checked = False
                            Form1.Button32.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        If N = 3 Then
                            Form1.CheckBox3.Checked = False
                            Form1.Button33.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        If N = 4 Then
                            Form1.CheckBox4.Checked = False
                            Form1.Button34.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        If N = 5 Then
                            Form1.CheckBox5.Checked = False
                            Form1.Button35.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        If N = 6 Then
                            Form1.CheckBox6.Checked = False
                            Form1.Button36.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        If N = 7 Then
                            Form1.CheckBox7.Checked = False
                            Form1.Button37.Visible = False
                            If 再生View = N Then 再生View = 0
                        End If
                        ' Once slots 1 to 7 have all ended, 再生FG becomes 3 and the replay controls
                        ' are reset. The sum covers only slots 1 to 7.
                        If (再生(1) + 再生(2) + 再生(3) + 再生(4) + 再生(5) + 再生(6) + 再生(7)) = 0 Then
                            再生FG = 3
                            Form1.Button16.ForeColor = Color.Black
                            Form1.GroupBox1.Visible = False
                            再生View = 0
                        End If
                    Else
                        ' A slot that is still running is drawn at sample 再生con, in the same way
                        ' as the branch above.
                        For I = 1 To CARcon(N)
                            Ang1Y = -1 * RecCarAngY(N, 再生con) * Math.PI / 180
                            A_X1 = CARx1(N, I)
                            A_Y1 = CARy1(N, I)
                            A_Z1 = CARz1(N, I)
                            A_X2 = CARx2(N, I)
                            A_Y2 = CARy2(N, I)
                            A_Z2 = CARz2(N, I)
                            If Ang1Y <> 0 Then
                                Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                                Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                                A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                                A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                                A_X1 = Sita1
                                A_X2 = Sita2
                            End If
                            CGcon全 = CGcon全 + 1
                            CGopt全(CGcon全) = CARopt(N, I)
                            CGcol全(CGcon全) = 21 + N
                            CGx1全(CGcon全) = A_X1 + RecLocX(N, 再生con)
                            CGy1全(CGcon全) = A_Y1 - (RecLocY(N, 再生con)) + Z_Height
                            CGz1全(CGcon全) = A_Z1 + RecLocZ(N, 再生con)
                            CGx2全(CGcon全) = A_X2 + RecLocX(N, 再生con)
                            CGy2全(CGcon全) = A_Y2 - (RecLocY(N, 再生con)) + Z_Height
                            CGz2全(CGcon全) = A_Z2 + RecLocZ(N, 再生con)
                            CGtxt全(CGcon全) = CARtxt(N, I)
                        Next I
                        CGcon全 = CGcon全 + 1
                        CGopt全(CGcon全) = 18
                        CGcol全(CGcon全) = 21 + N
                        CGx1全(CGcon全) = CGx1全(CGcon全 - 1)
                        CGy1全(CGcon全) = 30000 + CGy1全(CGcon全 - 1)
                        CGz1全(CGcon全) = CGz1全(CGcon全 - 1)
                        CGx2全(CGcon全) = 0
                        CGy2全(CGcon全) = 0
                        CGz2全(CGcon全) = 0
                        ' The number N becomes the label text through implicit conversion.
                        CGtxt全(CGcon全) = N
                    End If
                End If
            Next N
        End If
        Dim M As Integer
        ' When CheckBox8 is checked, slots 1 to 7 with 軌跡ON = 1 add their track segments, raised
        ' by Z_Height. A slot with more segments than 軌跡Count shows only the first 軌跡Count, in
        ' colour 21 + slot; otherwise all its segments show, in colour 41 + slot. For example, 軌跡C
        ' = 50 and 軌跡Count = 20 shows segments 1 to 20.
        If Form1.CheckBox8.Checked = True Then
            For N = 1 To 7
                If 軌跡ON(N) = 1 Then
                    If 軌跡C(N) > 軌跡Count Then
                        For M = 1 To 軌跡Count
                            CGcon全 = CGcon全 + 1
                            CGopt全(CGcon全) = 2
                            CGcol全(CGcon全) = 21 + N
                            CGx1全(CGcon全) = 軌跡x1(N, M)
                            CGy1全(CGcon全) = 軌跡y1(N, M) + Z_Height
                            CGz1全(CGcon全) = 軌跡z1(N, M)
                            CGx2全(CGcon全) = 軌跡x2(N, M)
                            CGy2全(CGcon全) = 軌跡y2(N, M) + Z_Height
                            CGz2全(CGcon全) = 軌跡z2(N, M)
                            CGtxt全(CGcon全) = ""
                        Next M
                    Else
                        For M = 1 To 軌跡C(N)
                            CGcon全 = CGcon全 + 1
                            CGopt全(CGcon全) = 2
                            CGcol全(CGcon全) = 41 + N
                            CGx1全(CGcon全) = 軌跡x1(N, M)
                            CGy1全(CGcon全) = 軌跡y1(N, M) + Z_Height
                            CGz1全(CGcon全) = 軌跡z1(N, M)
                            CGx2全(CGcon全) = 軌跡x2(N, M)
                            CGy2全(CGcon全) = 軌跡y2(N, M) + Z_Height
                            CGz2全(CGcon全) = 軌跡z2(N, M)
                            CGtxt全(CGcon全) = ""
                        Next M
                    End If
                End If
            Next N
        End If

        ' The whole list is turned by Ang全Y about the vertical axis, then by Ang全X, which mixes y
        ' and z: y' = y cos a - z sin a and z' = y sin a + z cos a. At Ang全X = 90°, a point at (y
        ' 0, z 100) moves to y = -100, where the flat plot can show it.
        Ang1Y = Ang全Y * Math.PI / 180
        Ang1X = Ang全X * Math.PI / 180
        For I = 1 To CGcon全
            A_X1 = CGx1全(I)
            A_Y1 = CGy1全(I)
            A_Z1 = CGz1全(I)
            A_X2 = CGx2全(I)
            A_Y2 = CGy2全(I)
            A_Z2 = CGz2全(I)
            If Ang1Y <> 0 Then
                Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                Sita2 = A_X2 * Math.Cos(Ang1Y) + A_Z2 * Math.Sin(Ang1Y)
                A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                A_Z2 = A_Z2 * Math.Cos(Ang1Y) - A_X2 * Math.Sin(Ang1Y)
                A_X1 = Sita1
                A_X2 = Sita2
            End If
            If Ang1X <> 0 Then
                Sita1 = A_Y1 * Math.Cos(Ang1X) - A_Z1 * Math.Sin(Ang1X)
                Sita2 = A_Y2 * Math.Cos(Ang1X) - A_Z2 * Math.Sin(Ang1X)
                A_Z1 = A_Y1 * Math.Sin(Ang1X) + A_Z1 * Math.Cos(Ang1X)
                A_Z2 = A_Y2 * Math.Sin(Ang1X) + A_Z2 * Math.Cos(Ang1X)
                A_Y1 = Sita1
                A_Y2 = Sita2
            End If
            CGx1全(I) = A_X1
            CGy1全(I) = A_Y1
            CGz1全(I) = A_Z1
            CGx2全(I) = A_X2
            CGy2全(I) = A_Y2
            CGz2全(I) = A_Z2
        Next I

        ' CheckBox11 centres the overview on car slot 0. Its position, at height 0, gets the same
        ' two rotations, and GentnX/GentnY are set so that it maps to the box middle. For example,
        ' PBoxX 600, rotated x 1000 and GScale × GZoom 0.1 give GentnX = 300 - 100 = 200, and
        ' DRAW_全 then plots the point at 200 + 100 = 300.
        If Form1.CheckBox11.Checked = True Then
            A_X1 = CarLocX(0)
            A_Y1 = 0
            A_Z1 = CarLocZ(0)
            If Ang1Y <> 0 Then
                Sita1 = A_X1 * Math.Cos(Ang1Y) + A_Z1 * Math.Sin(Ang1Y)
                A_Z1 = A_Z1 * Math.Cos(Ang1Y) - A_X1 * Math.Sin(Ang1Y)
                A_X1 = Sita1
            End If
            If Ang1X <> 0 Then
                Sita1 = A_Y1 * Math.Cos(Ang1X) - A_Z1 * Math.Sin(Ang1X)
                A_Z1 = A_Y1 * Math.Sin(Ang1X) + A_Z1 * Math.Cos(Ang1X)
                A_Y1 = Sita1
            End If
            GentnX = (PBoxX / 2) - ((A_X1) * GScale * GZoom)
            GentnY = (PBoxY / 2) + (A_Y1) * GScale * GZoom
        ElseIf Form1.CheckBox8.Checked = False Then
            If 要素No <> 0 And 端点No <> 0 Then
                If 端点No = 1 Then
                    A_X1 = CGx1全(要素No)
                    A_Y1 = CGy1全(要素No)
                Else
                    A_X1 = CGx2全(要素No)
                    A_Y1 = CGy2全(要素No)
                End If
                GentnX = (PBoxX / 2) - ((A_X1) * GScale * GZoom)
                GentnY = (PBoxY / 2) + (A_Y1) * GScale * GZoom
            End If
        End If
    End Sub

End Module
