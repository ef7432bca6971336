' Simulates up to three trains moving along a fixed route of 26 map points with 11 stations, and
' animates a picture shape for each train on sheet 2. Button1_Click calls IniSet to reset the run
' state and build the route geometry, then InCntl to read and check the inputs on sheet 2. Only
' when no error was found does it call CalRun, which advances each selected train one second per
' pass until all of them reach the end. These routines pass their data through the shared class
' fields, so they must be called in that order. OutCellErr counts input errors in iErr, ResetSt
' clears the sheet marks, and the dump routines write to sheet 3 only when iBug is non-zero.
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Ribbon1

    ''' <summary>
    ''' Holds the trimmed text of the input cell that InCntl is reading at the moment.
    ''' </summary>
    Dim InBuff As String
    ''' <summary>
    ''' iErr counts the errors that OutCellErr reports, and a non-zero count stops the run. iBug
    ''' enables the sheet-3 dumps when it is 1.
    ''' </summary>
    Dim iErr, iBug As Integer
    ''' <summary>
    ''' iRowCal is the sheet-2 row that InCntl is reading; iRowDebug is the last sheet-3 row that a
    ''' dump routine wrote.
    ''' </summary>
    Dim iRowCal, iRowDebug As Integer
    Const Pi As Double = 3.14159265358979
    Const SIrate As Double = 9.80665#       '重力加速度Ｇ
    ''' <summary>
    ''' CalRun divides map coordinates by this constant to get the Left and Top values of the train
    ''' shapes.
    ''' </summary>
    Const Dtpp As Single = 0.3527777F

    '走行車両
    Const Eps As Double = 0.00001
    ''' <summary>
    ''' The per-train arrays use indices 1 to 3, one for each train, and index 0 is left unused.
    ''' IntvCar is the start delay in minutes, because CalRun compares it times 60 with the elapsed
    ''' seconds.
    ''' </summary>
    Dim IntvCar(3) As Double
    Dim VoCar(3) As Double
    ''' <summary>
    ''' MoveCar(j) is 1 when train j takes part in the run; nCar counts those trains.
    ''' </summary>
    Dim nCar, MoveCar(3) As Integer
    ''' <summary>
    ''' StopStationIn(i, j) is 1 when train j stops at station i. InCntl fills only stations 2 to
    ''' 10, from sheet rows 10 to 18.
    ''' </summary>
    Dim StopStationIn(11, 3) As Integer
    Dim tc(3) As Double                     '走行時間
    Dim Vc(3) As Double                     '時速
    ''' <summary>
    ''' The route polyline in map units, from point 1 (the first station) to point 26 (the last).
    ''' </summary>
    Dim PtX(26) As Double                   '停車場座標X
    Dim PtY(26) As Double                   '停車場座標Y

    '各区間データ
    Dim MLng(25) As Double                  '区間長さ
    ''' <summary>
    ''' SmLng(i) is the route length up to the end of segment i, and SmLng(0) is 0. Segment i
    ''' therefore covers the distances SmLng(i-1) to SmLng(i).
    ''' </summary>
    Dim SmLng(25) As Double                 '累計
    Dim Xc(3), Yc(3) As Double              '車両座標
    Dim SLc(3) As Double                    '車両移動距離
    Dim nPt, nM As Integer                  '点数、区間数
    Dim Mc(3) As Integer                    '走行区間
    ''' <summary>
    ''' Maps a point index to a station number, where 0 means no station.
    ''' </summary>
    Dim PtStation(26) As Integer
    ''' <summary>
    ''' StopStation(p, j) holds a station number when train j stops at point p, and 0 otherwise.
    ''' </summary>
    Dim StopStation(26, 3) As Integer       '各区間の停車区間
    Dim Stc(3) As String                    '停車駅名
    Dim NameStation(11) As String           '停車駅入力名
    ''' <summary>
    ''' The shapes PictE3_1 to PictE3_3 on sheet 2, which CalRun moves and rotates.
    ''' </summary>
    Dim PictE3(3) As Microsoft.Office.Interop.Excel.Shape

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' 計算開始: reads the inputs and, when none is wrong, takes sheet 2's train pictures and runs them.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        ' Any exception during input, shape lookup or animation is shown in a message box, and the
        ' run ends.
        Try
            IniSet()
            InCntl()
            If iErr = 0 Then
                For j = 1 To 3
                    ' A missing shape name raises an error, which the Catch below reports.
                    PictE3(j) = Globals.Sheet2.Shapes.Item("PictE3_" & j)
                Next
                CalRun()
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("予期しないエラーが発生しました。[" & ex.Message & "]")
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button2.Click
        Try
            ResetSt()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("予期しないエラーが発生しました。[" & ex.Message & "]")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the per-run fields and rebuilds the fixed route data. It must run before InCntl,
    ''' because InCntl adds to nCar starting from 0.
    ''' </summary>
    Private Sub IniSet()
        iErr = 0
        iRowCal = 0
        iRowDebug = 0
        ClaD1(IntvCar, 3, 0.0#)
        ClaD1(VoCar, 3, 0.0#)
        nCar = 0
        ClaI1(MoveCar, 3, 0)

        For i = 1 To 3

            tc(i) = 0
            Vc(i) = 0
            Xc(i) = 0
            Yc(i) = 0
            Stc(i) = ""
            Mc(i) = 0
        Next i

        '線路データ
        nPt = 26
        ' Each segment joins point i to point i+1, so there is one segment fewer than points.
        nM = 25

        NameStation(1) = "仙台"
        NameStation(2) = "白石蔵王"
        NameStation(3) = "福島"
        NameStation(4) = "郡山"
        NameStation(5) = "新白河"
        NameStation(6) = "那須塩原"
        NameStation(7) = "宇都宮"
        NameStation(8) = "小山"
        NameStation(9) = "大宮"
        NameStation(10) = "上野"
        NameStation(11) = "東京"

        PtX(1) = 77
        PtY(1) = 33
        PtX(2) = 76
        PtY(2) = 36
        PtX(3) = 66
        PtY(3) = 48
        PtX(4) = 63
        PtY(4) = 53
        PtX(5) = 61
        PtY(5) = 59
        PtX(6) = 60
        PtY(6) = 62
        PtX(7) = 62
        PtY(7) = 67
        PtX(8) = 58
        PtY(8) = 83
        PtX(9) = 54
        PtY(9) = 92
        PtX(10) = 52
        PtY(10) = 95
        PtX(11) = 50
        PtY(11) = 98
        PtX(12) = 45
        PtY(12) = 107
        PtX(13) = 42
        PtY(13) = 111
        PtX(14) = 41
        PtY(14) = 116
        PtX(15) = 38
        PtY(15) = 132
        PtX(16) = 38
        PtY(16) = 136
        PtX(17) = 38
        PtY(17) = 141
        PtX(18) = 35
        PtY(18) = 146
        PtX(19) = 33
        PtY(19) = 154
        PtX(20) = 32
        PtY(20) = 161
        PtX(21) = 30
        PtY(21) = 162
        PtX(22) = 28
        PtY(22) = 169
        PtX(23) = 29
        PtY(23) = 173
        PtX(24) = 32
        PtY(24) = 177
        PtX(25) = 35
        PtY(25) = 179
        PtX(26) = 36
        PtY(26) = 185


        '各区間長さ及び累計の計算
        Dim SmLen As Double
        SmLen = 0.0#
        SmLng(0) = 0.0#
        For i = 1 To nM

            ' Gives the straight-line length of a segment. For example, segment 1 goes from
            ' (77,33) to (76,36), so its length is √(1+9) ≈ 3.162.
            MLng(i) = Math.Sqrt((PtX(i + 1) - PtX(i)) ^ 2.0# + (PtY(i + 1) - PtY(i)) ^ 2.0#)
            SmLen = SmLen + MLng(i)
            SmLng(i) = SmLen
        Next i

        If iBug = 1 Then
            DumpOut1D(" MLng ", MLng, nM)
        End If


        ' Maps a point index to a NameStation number; 0 means no station at that point.
        ' PtOfStation in CalRun repeats the same point list, and the two must match.
        ClaI1(PtStation, nPt, 0)
        PtStation(1) = 1
        PtStation(3) = 2
        PtStation(6) = 3
        PtStation(8) = 4
        PtStation(11) = 5
        PtStation(13) = 6
        PtStation(15) = 7
        PtStation(18) = 8
        PtStation(22) = 9
        PtStation(25) = 10
        PtStation(26) = 11
    End Sub
    ''' <summary>
    ''' Reads train j from column 9+j. Row 7 marks selection with "○", row 8 is the delay in minutes
    ''' and row 9 is the speed in km/h. Every bad cell is reported rather than stopping at the first
    ''' one.
    ''' </summary>
    Private Sub InCntl()
        Globals.Sheet2.Select()
        Dim ACTWB As Microsoft.Office.Interop.Excel.Worksheet
        ACTWB = CType(Globals.ThisWorkbook.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)

        iRowCal = 7
        For i = 1 To 3
            InBuff = Trim(ACTWB.Cells(iRowCal, 9 + i).Value)
            If InBuff = "○" Then
                MoveCar(i) = 1
                nCar = nCar + 1

            Else
                MoveCar(i) = 0
            End If
        Next
        If (nCar = 0) Then
            ' With no train selected, the error is placed against column 12.
            Call OutCellErr(iRowCal, 12, "　走行車両を指定してください。")

        End If

        iRowCal = 8
        For i = 1 To 3
            If MoveCar(i) <> 0 Then
                InBuff = Trim(ACTWB.Cells(iRowCal, 9 + i).Value)
                ' A blank delay keeps the 0 that IniSet set, so the train starts at once. A blank
                ' speed, by contrast, is an error.
                If InBuff <> "" Then
                    If IsNumeric(InBuff) Then
                        IntvCar(i) = Val(InBuff)
                        If IntvCar(i) < 0# Then
                            Call OutCellErr(iRowCal, 9 + i, "　走行間隔  >= 0として下さい。")
                        End If

                    Else
                        Call OutCellErr(iRowCal, 9 + i, "数値を入力して下さい。")

                    End If
                End If
            End If
        Next

        iRowCal = 9
        For i = 1 To 3
            If MoveCar(i) <> 0 Then

                InBuff = Trim(ACTWB.Cells(iRowCal, 9 + i).Value)

                If InBuff <> "" Then
                    If IsNumeric(InBuff) Then
                        VoCar(i) = Val(InBuff)
                        ' Accepted speeds lie above Eps and up to 3000 km/h.
                        If VoCar(i) < Eps Then
                            Call OutCellErr(iRowCal, 9 + i, "　時速 > 0km/hとして下さい。")


                        ElseIf VoCar(i) > 3000.0# Then
                            Call OutCellErr(iRowCal, 9 + i, "　時速 < 3,000 km/hとして下さい。")

                        End If
                    Else
                        Call OutCellErr(iRowCal, 9 + i, "数値を入力して下さい。")

                    End If
                Else
                    Call OutCellErr(iRowCal, 9 + i, "　時速 > 0として下さい。")

                End If
            End If
        Next

        ' Sheet row r maps to station r-8, so row 10 is station 2 and row 18 is station 10.
        For iRowCal = 10 To 18 Step 1
            For i = 1 To 3
                If MoveCar(i) <> 0 Then
                    InBuff = Trim(ACTWB.Cells(iRowCal, 9 + i).Value)
                    If InBuff = "○" Then
                        StopStationIn(iRowCal - 8, i) = 1
                    Else
                        StopStationIn(iRowCal - 8, i) = 0
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Runs the animation: it sets up scale and stop points, counts down, then loops one simulated
    ''' second per pass and writes each train's time, speed, last station and distance to rows 27 to
    ''' 30.
    ''' </summary>
    Private Sub CalRun()
        Globals.Sheet2.Select()
        Dim ACTWB As Microsoft.Office.Interop.Excel.Worksheet
        ACTWB = CType(Globals.ThisWorkbook.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)

        Dim Slp As Double
        Dim FlagSt(3) As Integer
        Dim dX, dY As Double
        Dim PtOfStation(11) As Integer
        Dim Tol As Double
        Dim iMC As Integer

        Dim KmPerUnit As Double
        Dim iFlagEnd As Integer
        Dim stPassed(3) As String
        Dim FcTm2 As Double
        Dim nMoveCar As Integer
        Dim TC1(3), SL1(3), Sl2(3), tc2(3), Vc2(3) As Double
        Dim FLag1(3) As Integer
        Dim Angle As Double
        Dim TolL As Double

        ClaD1(tc2, 3, 0.0#)
        ClaD1(TC1, 3, 0.0#)
        ClaD1(Sl2, 3, 0.0#)
        ClaD1(SL1, 3, 0.0#)
        ClaI1(FLag1, 3, 0)

        nMoveCar = 0
        For j = 1 To 3
            ' The main loop returns once the number of trains that have finished equals this
            ' count.
            nMoveCar = nMoveCar + MoveCar(j)
        Next j
        '各台車時刻刻み時間の計算
        FcTm2 = 1.0#
        ' Scales the whole route length to 351.8 km. Multiplying a map distance by KmPerUnit gives
        ' km, and 1/KmPerUnit map units is 1 km.
        KmPerUnit = 351.8 / SmLng(nM)

        ClaI1(FlagSt, 3, 0)
        iFlagEnd = 0
        For j = 1 To 3
            If MoveCar(j) <> 0 Then
                stPassed(j) = ""
            End If
        Next

        For j = 1 To 3
            If MoveCar(j) <> 0 Then
                ' Converts km/h to map units per second. Example: 360 km/h is 0.1 km/s, which is
                ' then divided by KmPerUnit.
                Vc(j) = (VoCar(j) / 3600.0#) / KmPerUnit
            End If
        Next j

        '停車パターンの設定
        ClaI2(StopStation, nPt, 3, 0)
        PtOfStation(1) = 1
        PtOfStation(2) = 3
        PtOfStation(3) = 6
        PtOfStation(4) = 8
        PtOfStation(5) = 11
        PtOfStation(6) = 13
        PtOfStation(7) = 15
        PtOfStation(8) = 18
        PtOfStation(9) = 22
        PtOfStation(10) = 25
        PtOfStation(11) = 26
        For j = 1 To 3
            If MoveCar(j) <> 0 Then
                For i = 1 To 11
                    If StopStationIn(i, j) <> 0 Then
                        ' Marks the stop at the route point of the station. For example, station 3
                        ' is point 6, so StopStation(6, j) = 3.
                        StopStation(PtOfStation(i), j) = i
                    End If
                Next
            End If
        Next
        If iBug = 1 Then
            DumpOut2I(" StopStationIn ", StopStationIn, 11, 3)
            DumpOut2I(" StopStation ", StopStation, nPt, 3)
        End If

        ' Counts down 3, 2, 1, 0 in cell B2, one second apart, before the trains move.
        ACTWB.Cells(2, 2).Value = "３"
        Sleep(1)
        ACTWB.Cells(2, 2).Value = "２"
        Sleep(1)
        ACTWB.Cells(2, 2).Value = "１"
        Sleep(1)
        ACTWB.Cells(2, 2).Value = "０"
        Sleep(1)
        ACTWB.Cells(2, 2).Value = ""

        ' The loop has no exit test of its own and ends only through the Return below. Each pass
        ' advances every running train by FcTm2 = 1 second.
        Do

            For j = 1 To 3
                If MoveCar(j) <> 0 And FlagSt(j) = 0 Then
                    ' Until the clock passes IntvCar*60 the train waits with FLag1 = 0. The clock
                    ' then restarts at 0 and the train begins to move. For example, a 2-minute
                    ' delay starts the train on the pass where TC1 reaches 121.
                    TC1(j) = tc2(j) + FcTm2
                    If FLag1(j) = 0 And TC1(j) > IntvCar(j) * 60.0# Then
                        TC1(j) = 0.0#
                        FLag1(j) = 1
                    End If
                    If FLag1(j) <> 0 Then
                        iMC = 1
                        For i = 1 To nM
                            ' Finds the first segment whose end lies beyond the current distance.
                            ' When none does, iMC stays 1.
                            If Sl2(j) < SmLng(i) Then
                                iMC = i
                                Exit For
                            End If
                        Next i
                        ' Searches backwards from point iMC, the start of the current segment, for
                        ' the last station at or before it. That station is shown as the one
                        ' passed.
                        For i = iMC To 1 Step -1
                            If PtStation(i) <> 0 Then
                                stPassed(j) = NameStation(PtStation(i))
                                Exit For
                            End If
                        Next i

                        Vc2(j) = Vc(j)
                        ' Slows the train when the end point of its segment is a stop. Tol is the
                        ' remaining distance in map units. Within 2 km, speed is (1.00001 −
                        ' sin(Tol·π/4))·Vc, which is about 0.00001·Vc at Tol = 0.
                        If StopStation(iMC + 1, j) <> 0 Then            '停車
                            Tol = SmLng(iMC) - Sl2(j)
                            If Tol > 0.0# And Tol < (2.0# / KmPerUnit) Then
                                Vc2(j) = (1.00001 - Math.Sin(Tol / 2.0# * Pi / 2.0#)) * Vc(j)
                            End If
                        End If
                        If StopStation(iMC + 1, j) <> 0 Then            '停車
                            ' Within 1 km this linear rule replaces the sine rule. For example,
                            ' 0.5 km before the stop gives (0.001 + 0.5)·Vc = 0.501·Vc.
                            If Tol > 0.0# And Tol < (1.0# / KmPerUnit) Then
                                Vc2(j) = (0.001 + Tol / (1.0# / KmPerUnit)) * Vc(j)
                            End If
                        End If


                        SL1(j) = Sl2(j) + Vc2(j) * FcTm2
                        ' Shows whole minutes and seconds of TC1. Str adds a leading space, so 125
                        ' s becomes " 2分 5秒".
                        ACTWB.Cells(27, 9 + j).Value = Str(Int(TC1(j) / 60.0#)) & "分" & Str(Int(TC1(j) - 60.0# * Int(TC1(j) / 60.0#))) & "秒"
                        ' Speed and distance are shown back in km/h and km by multiplying with
                        ' KmPerUnit.
                        ACTWB.Cells(28, 9 + j).Value = Vc2(j) * 3600.0# * KmPerUnit
                        ACTWB.Cells(29, 9 + j).Value = stPassed(j)
                        ACTWB.Cells(30, 9 + j).Value = SL1(j) * KmPerUnit
                        ' Places the shape by linear interpolation inside the segment, using Sl2,
                        ' the distance before this step. TolL is the fraction of the segment
                        ' already covered.
                        dX = PtX(iMC + 1) - PtX(iMC)
                        dY = PtY(iMC + 1) - PtY(iMC)
                        TolL = (Sl2(j) - SmLng(iMC - 1)) / MLng(iMC)
                        Xc(j) = PtX(iMC) + dX * TolL
                        Yc(j) = PtY(iMC) + dY * TolL
                        ' The rotation comes from the segment slope in degrees, and positive
                        ' slopes get 180° added. For segment 1, dX=-1 and dY=3 give atan(-3) ≈
                        ' -71.57°, which is kept. Vertical segments use -90°.
                        If Math.Abs(dX) > Eps Then
                            Slp = dY / dX
                            Angle = (Math.Atan(Slp)) * 180.0# / Pi
                            If Math.Atan(Slp) > 0.0# Then
                                Angle = Angle + 180.0#

                            End If
                        Else
                            Angle = -90.0#

                        End If
                        With PictE3(j)
                            .Rotation = Angle
                            .Left = (Xc(j) - 4.5) / Dtpp
                            .Top = (Yc(j) - 8.0) / Dtpp

                        End With

                        ' DoEvents lets Excel redraw the moved shape between steps.
                        For i = 1 To 2
                            System.Windows.Forms.Application.DoEvents()
                        Next

                        ' A train that reaches the route length stops being advanced. The test
                        ' runs after each train, so the loop returns as soon as the last running
                        ' train arrives.
                        If SL1(j) >= SmLng(nM) Then
                            FlagSt(j) = 1
                            iFlagEnd = iFlagEnd + 1
                        End If
                        If iFlagEnd = nMoveCar Then
                            Return
                        End If

                        Sl2(j) = SL1(j)
                    End If
                    ' The clock carries over to the next pass, even while the train is still
                    ' waiting to start.
                    tc2(j) = TC1(j)

                End If
            Next

        Loop


    End Sub


    ''' <summary>
    ''' Busy-waits t seconds while keeping the UI responsive. ts.Seconds is only the seconds part of
    ''' the interval, so the wait holds for t below 60.
    ''' </summary>
    Private Sub Sleep(ByVal t As Integer)
        Dim dt0 As Date
        Dim ts As TimeSpan

        dt0 = Date.Now
        Do
            ts = Date.Now.Subtract(dt0)
            System.Windows.Forms.Application.DoEvents()
        Loop Until ts.Seconds >= t

    End Sub

    ''' <summary>
    ''' Marks an input error: "NG" goes in column 13 and the message in column 14 of the same row,
    ''' those two cells and the input cell turn red, and iErr increases by 1.
    ''' </summary>
    Private Sub OutCellErr(ByVal iRow As Integer, ByVal jCol As Integer, ByVal Msg As String)
        Globals.Sheet2.Select()
        Dim WB As Microsoft.Office.Interop.Excel.Worksheet
        WB = CType(Globals.ThisWorkbook.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)


        WB.Cells(iRow, 13).Value = "NG "
        WB.Cells(iRow, 14).Value = Msg
        WB.Cells(iRow, jCol).Font.color = RGB(192, 0, 0)
        WB.Cells(iRow, 13).Font.color = RGB(192, 0, 0)
        WB.Cells(iRow, 14).Font.color = RGB(192, 0, 0)
        iErr = iErr + 1

    End Sub

    ''' <summary>
    ''' Puts sheet 2 back as before a run: the NG marks and messages of rows 7 to 9 go and their red
    ''' font turns black, and the countdown and the results in rows 27 to 30 are cleared.
    ''' </summary>
    Private Sub ResetSt()
        Globals.Sheet2.Select()
        Dim WB As Microsoft.Office.Interop.Excel.Worksheet
        WB = CType(Globals.ThisWorkbook.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)

        For iRow = 7 To 9
            WB.Cells(iRow, 13).Value = ""
            WB.Cells(iRow, 14).Value = ""
            ' Columns 10 to 14 cover the three train inputs and the NG and message columns.
            For jCol = 10 To 14
                WB.Cells(iRow, jCol).Font.color = RGB(0, 0, 0)
            Next
        Next
        WB.Cells(2, 2).Value = ""
        For iRow = 27 To 30
            For jCol = 10 To 12
                WB.Cells(iRow, jCol).Value = ""
            Next
        Next

    End Sub

    ''' <summary>
    ''' The Cla helpers fill indices 1 to iE (and 1 to jE), and leave index 0 unchanged.
    ''' </summary>
    Private Sub ClaI1(ByRef IArry() As Integer, ByVal iE As Integer, ByVal IVal As Integer)
        Dim j As Integer
        For j = 1 To iE
            IArry(j) = IVal
        Next
    End Sub
    Private Sub ClaD1(ByRef DArray() As Double, ByVal iE As Integer, ByVal DVal As Double)
        Dim j As Integer
        For j = 1 To iE
            DArray(j) = DVal
        Next

    End Sub
    Private Sub ClaI2(ByRef IArry2(,) As Integer, ByVal iE As Integer, ByVal jE As Integer, ByVal IVal As Integer)
        Dim i, j As Integer
        For i = 1 To iE
            For j = 1 To jE
                IArry2(i, j) = IVal
            Next
        Next

    End Sub
    ''' <summary>
    ''' Writes a title row, a row of indices and a row of values to sheet 3. It moves iRowDebug
    ''' forward so that later dumps stack below with a blank row between them.
    ''' </summary>
    Private Sub DumpOut1D(ByVal Msg As String, ByRef A() As Double, ByVal nC As Integer)
        If iBug = 0 Then Return


        Globals.Sheet3.Select()
        Dim WB As Microsoft.Office.Interop.Excel.Worksheet
        WB = CType(Globals.ThisWorkbook.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)

        iRowDebug = iRowDebug + 2
        WB.Cells(iRowDebug, 1).Value = "［　" & Msg & "　］"
        iRowDebug = iRowDebug + 1

        Dim i As Integer
        For i = 1 To nC
            WB.Cells(iRowDebug, i + 2).Value = i
        Next

        iRowDebug = iRowDebug + 1
        For i = 1 To nC
            WB.Cells(iRowDebug, i + 2).Value = A(i)
        Next

    End Sub
    ''' <summary>
    ''' Writes a title, a header of column indices, and then one row per first index with that index
    ''' in column 2.
    ''' </summary>
    Private Sub DumpOut2I(ByVal Msg As String, ByRef A(,) As Integer, ByVal nR As Integer, ByVal nC As Integer)
        If iBug = 0 Then Return


        Globals.Sheet3.Select()
        Dim WB As Microsoft.Office.Interop.Excel.Worksheet
        WB = CType(Globals.ThisWorkbook.Application.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)

        Dim i, j As Integer

        iRowDebug = iRowDebug + 2
        WB.Cells(iRowDebug, 1).Value = "［　" & Msg & "　］"
        iRowDebug = iRowDebug + 1

        For i = 1 To nC
            WB.Cells(iRowDebug, i + 2).Value = i
        Next
        For j = 1 To nR
            iRowDebug = iRowDebug + 1
            WB.Cells(iRowDebug, 2).Value = j
            For i = 1 To nC
                WB.Cells(iRowDebug, i + 2).Value = A(j, i)
            Next
        Next

    End Sub

End Class
