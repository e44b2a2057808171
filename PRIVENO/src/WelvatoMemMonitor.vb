Public Class WelvatoMemMonitor
    Dim Server As String
    Dim PerfCnt1 As New PerformanceCounter
    Dim PerfCnt2 As New PerformanceCounter
    Dim PerfCnt3 As New PerformanceCounter
    Dim PerfCnt4 As New PerformanceCounter
    Dim PerfCnt5 As New PerformanceCounter
    Dim PerfCnt6 As New PerformanceCounter
    Dim PerfCnt7 As New PerformanceCounter
    Dim PerfCnt8 As New PerformanceCounter
    Dim PerfCnt9 As New PerformanceCounter
    Dim Instance1 As String
    Dim Instance2 As String
    Dim Instance3 As String
    Dim Instance4 As String
    Dim Instance5 As String
    Dim Instance6 As String
    Dim Instance7 As String
    Dim Instance8 As String
    Dim Instance9 As String
    Dim AV1(6) As Long
    Dim AV2(6) As Long
    Dim AV3(6) As Long
    Dim AV4(6) As Long
    Dim AV5(6) As Long
    Dim AV6(6) As Long
    Dim AV7(6) As Long
    Dim AV8(6) As Long
    Dim AV9(6) As Long
    Dim AVG1(12) As Long
    Dim AVG2(12) As Long
    Dim AVG3(12) As Long
    Dim AVG4(12) As Long
    Dim AVG5(12) As Long
    Dim AVG6(12) As Long
    Dim AVG7(12) As Long
    Dim AVG8(12) As Long
    Dim AVG9(12) As Long
    Dim TotAvg1 As Long
    Dim MaxAxisY As Integer
    Dim AvgValue As Long
    Dim AvgValue1 As Long
    Dim AvgValue2 As Long
    Dim AvgValue3 As Long
    Dim AvgValue4 As Long
    Dim AvgValue5 As Long
    Dim AvgValue6 As Long
    Dim AvgValue7 As Long
    Dim AvgValue8 As Long
    Dim AvgValue9 As Long
    Dim AvgCounter As Int16
    Dim Counter1 As Int16
    Dim Counter2 As Int16
    Dim IntTime As Int16
    Dim strDrives As String
    Dim StrPerfCounter As String
    Dim StrNumFmt As String = "###,###,###,##0"

    Private Sub frmMemoryMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadStaticCounters()
        LoadCounters()
        MaxAxisY = 100
        Counter1 = 0
        Counter2 = 1
        IntTime = 119

        Rdo2Min.Checked = True

        AvgCounter = 0
        Timer1.Interval = 1000
        Timer1.Enabled = True

        Dim ChartColorGen As C1.Win.C1Chart.ColorGeneration
        Dim ChartColorSet As C1.Win.C1Chart3D.ColorSetEnum
        Dim ctl4 As Control = Nothing

        ' Load color table for the skins.

        If strSkin <> "Default" Then
            ChartColorSet = Pcolorset
            ChartColorGen = PcolorGeneration
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Assign the Background and Forground colors to the various controls
            ' in the windows. 
            For Each ctl As Control In Me.Controls
                Dim tpe As Type = ctl.GetType()
                If tpe Is GetType(TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tpe Is GetType(DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(TabControl) Then
                    For Each ctl2 As Control In ctl.Controls
                        Dim tpe2 As Type = ctl2.GetType()
                        If tpe2 Is GetType(TabPage) Then
                            For Each ctl3 As Control In ctl2.Controls
                                Dim tpe3 As Type = ctl3.GetType()
                                If tpe3 Is GetType(TextBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(Button) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(ListBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(ComboBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(RadioButton) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(CheckBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(Label) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(RichTextBox) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(BindingNavigator) Then
                                    ctl3.BackColor = BGSkin
                                    ctl3.ForeColor = FGSkin
                                End If

                                If tpe3 Is GetType(GroupBox) Then
                                    For Each ctl4 In ctl3.Controls
                                        Dim tpe4 As Type = ctl4.GetType()

                                        If tpe4 Is GetType(TextBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(Button) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(ListBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(ComboBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(RadioButton) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(CheckBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(Label) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If

                                        If tpe4 Is GetType(DateTimePicker) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                        If tpe4 Is GetType(GroupBox) Then
                                            ctl4.BackColor = BGSkin
                                            ctl4.ForeColor = FGSkin
                                        End If
                                    Next
                                    ctl3.BackColor = OddRowBGSkin
                                    ctl3.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ctl2.BackColor = OddRowBGSkin
                            ctl2.ForeColor = OddRowFGSkin
                        End If
                    Next

                End If
                If tpe Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If

                If tpe Is GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin

                    ChartMemUse.ColorGeneration = ChartColorGen
                    ChartMemUse.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    ChartMemUse.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    ChartMemUse.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

                End If

                If tpe Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Counter1 = Counter1 + 1
        Counter2 = Counter2 + 1
        AvgCounter = AvgCounter + 1

        If Counter1 > IntTime Then
            Counter1 = 0
        End If
        If Counter2 > IntTime Then
            Counter2 = 0
        End If

        If AvgCounter >= 5 Then
            AvgCounter = 0
        End If

        ' ******************* Counter # 1 Cache Faults/sec *********************

        AV1(4) = AV1(3)
        AV1(3) = AV1(2)
        AV1(2) = AV1(1)
        AV1(1) = AV1(0)
        AV1(0) = PerfCnt1.NextValue
        AvgValue = (AV1(4) + AV1(3) + AV1(2) + AV1(1) + AV1(0)) / 5
        If AvgCounter = 0 Then
            AVG1(11) = AVG1(10)
            AVG1(10) = AVG1(9)
            AVG1(9) = AVG1(8)
            AVG1(8) = AVG1(7)
            AVG1(7) = AVG1(6)
            AVG1(6) = AVG1(5)
            AVG1(5) = AVG1(4)
            AVG1(4) = AVG1(3)
            AVG1(3) = AVG1(2)
            AVG1(2) = AVG1(1)
            AVG1(1) = AVG1(0)
            AVG1(0) = AvgValue
            AvgValue1 = (AVG1(11) + AVG1(10) + AVG1(9) + AVG1(8) + AVG1(7) + AVG1(6) + AVG1(5) + AVG1(4) + AVG1(3) + AVG1(2) + AVG1(1) + AVG1(0)) / 12
            TxtAvg1.Text = Format(AvgValue1, StrNumFmt)
        End If
        TxtVal1.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData(Counter2) = New PointF(Counter2, -1000)

        ' ************************* Counter # 2 Pages/sec *************************

        AV2(4) = AV2(3)
        AV2(3) = AV2(2)
        AV2(2) = AV2(1)
        AV2(1) = AV2(0)
        AV2(0) = PerfCnt2.NextValue
        AvgValue = (AV2(4) + AV2(3) + AV2(2) + AV2(1) + AV2(0)) / 5
        If AvgCounter = 0 Then
            AVG2(11) = AVG2(10)
            AVG2(10) = AVG2(9)
            AVG2(9) = AVG2(8)
            AVG2(8) = AVG2(7)
            AVG2(7) = AVG2(6)
            AVG2(6) = AVG2(5)
            AVG2(5) = AVG2(4)
            AVG2(4) = AVG2(3)
            AVG2(3) = AVG2(2)
            AVG2(2) = AVG2(1)
            AVG2(1) = AVG2(0)
            AVG2(0) = AvgValue
            AvgValue2 = (AVG2(11) + AVG2(10) + AVG2(9) + AVG2(8) + AVG2(7) + AVG2(6) + AVG2(5) + AVG2(4) + AVG2(3) + AVG2(2) + AVG2(1) + AVG2(0)) / 12
            TxtAvg2.Text = Format(AvgValue2, StrNumFmt)
        End If
        TxtVal2.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData(Counter2) = New PointF(Counter2, -1000)

        ' ************************ Counter # 3 Demand Zero Faults/sec *************

        AV3(4) = AV3(3)
        AV3(3) = AV3(2)
        AV3(2) = AV3(1)
        AV3(1) = AV3(0)
        AV3(0) = PerfCnt3.NextValue
        AvgValue = (AV3(4) + AV3(3) + AV3(2) + AV3(1) + AV3(0)) / 5
        If AvgCounter = 0 Then
            AVG3(11) = AVG3(10)
            AVG3(10) = AVG3(9)
            AVG3(9) = AVG3(8)
            AVG3(8) = AVG3(7)
            AVG3(7) = AVG3(6)
            AVG3(6) = AVG3(5)
            AVG3(5) = AVG3(4)
            AVG3(4) = AVG3(3)
            AVG3(3) = AVG3(2)
            AVG3(2) = AVG3(1)
            AVG3(1) = AVG3(0)
            AVG3(0) = AvgValue
            AvgValue3 = (AVG3(11) + AVG3(10) + AVG3(9) + AVG3(8) + AVG3(7) + AVG3(6) + AVG3(5) + AVG3(4) + AVG3(3) + AVG3(2) + AVG3(1) + AVG3(0)) / 12
            TxtAvg3.Text = Format(AvgValue3, StrNumFmt)
        End If
        TxtVal3.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData(Counter2) = New PointF(Counter2, -1000)

        ' ********************* Counter # 4 Checkpoint Pages/sec ******************

        AV4(4) = AV4(3)
        AV4(3) = AV4(2)
        AV4(2) = AV4(1)
        AV4(1) = AV4(0)
        AV4(0) = PerfCnt4.NextValue
        AvgValue = (AV4(4) + AV4(3) + AV4(2) + AV4(1) + AV4(0)) / 5
        If AvgCounter = 0 Then
            AVG4(11) = AVG4(10)
            AVG4(10) = AVG4(9)
            AVG4(9) = AVG4(8)
            AVG4(8) = AVG4(7)
            AVG4(7) = AVG4(6)
            AVG4(6) = AVG4(5)
            AVG4(5) = AVG4(4)
            AVG4(4) = AVG4(3)
            AVG4(3) = AVG4(2)
            AVG4(2) = AVG4(1)
            AVG4(1) = AVG4(0)
            AVG4(0) = AvgValue
            AvgValue4 = (AVG4(11) + AVG4(10) + AVG4(9) + AVG4(8) + AVG4(7) + AVG4(6) + AVG4(5) + AVG4(4) + AVG4(3) + AVG4(2) + AVG4(1) + AVG4(0)) / 12
            TxtAvg4.Text = Format(AvgValue4, StrNumFmt)
        End If
        TxtVal4.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData(Counter2) = New PointF(Counter2, -1000)

        ' *********************** Counter # 5 PageFaults/sec  *********************

        AV5(4) = AV5(3)
        AV5(3) = AV5(2)
        AV5(2) = AV5(1)
        AV5(1) = AV5(0)
        AV5(0) = PerfCnt5.NextValue
        AvgValue = (AV5(4) + AV5(3) + AV5(2) + AV5(1) + AV5(0)) / 5
        If AvgCounter = 0 Then
            AVG5(11) = AVG5(10)
            AVG5(10) = AVG5(9)
            AVG5(9) = AVG5(8)
            AVG5(8) = AVG5(7)
            AVG5(7) = AVG5(6)
            AVG5(6) = AVG5(5)
            AVG5(5) = AVG5(4)
            AVG5(4) = AVG5(3)
            AVG5(3) = AVG5(2)
            AVG5(2) = AVG5(1)
            AVG5(1) = AVG5(0)
            AVG5(0) = AvgValue
            AvgValue5 = (AVG5(11) + AVG5(10) + AVG5(9) + AVG5(8) + AVG5(7) + AVG5(6) + AVG5(5) + AVG5(4) + AVG5(3) + AVG5(2) + AVG5(1) + AVG5(0)) / 12
            TxtAvg5.Text = Format(AvgValue5, StrNumFmt)
        End If
        TxtVal5.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData(Counter2) = New PointF(Counter2, -1000)

        ' *********************** Counter # 6 Page Reads/sec **********************

        AV6(4) = AV6(3)
        AV6(3) = AV6(2)
        AV6(2) = AV6(1)
        AV6(1) = AV6(0)
        AV6(0) = PerfCnt6.NextValue
        AvgValue = (AV6(4) + AV6(3) + AV6(2) + AV6(1) + AV6(0)) / 5000
        If AvgCounter = 0 Then
            AVG6(11) = AVG6(10)
            AVG6(10) = AVG6(9)
            AVG6(9) = AVG6(8)
            AVG6(8) = AVG6(7)
            AVG6(7) = AVG6(6)
            AVG6(6) = AVG6(5)
            AVG6(5) = AVG6(4)
            AVG6(4) = AVG6(3)
            AVG6(3) = AVG6(2)
            AVG6(2) = AVG6(1)
            AVG6(1) = AVG6(0)
            AVG6(0) = AvgValue
            AvgValue6 = (AVG6(11) + AVG6(10) + AVG6(9) + AVG6(8) + AVG6(7) + AVG6(6) + AVG6(5) + AVG6(4) + AVG6(3) + AVG6(2) + AVG6(1) + AVG6(0)) / 12
            TxtAvg6.Text = Format(AvgValue6, StrNumFmt)
        End If
        TxtVal6.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData(Counter2) = New PointF(Counter2, -1000)

        ' ********************** Counter # 7 Page Writes/sec *********************

        AV7(4) = AV7(3)
        AV7(3) = AV7(2)
        AV7(2) = AV7(1)
        AV7(1) = AV7(0)
        AV7(0) = PerfCnt7.NextValue
        AvgValue = (AV7(4) + AV7(3) + AV7(2) + AV7(1) + AV7(0)) / 5000
        If AvgCounter = 0 Then
            AVG7(11) = AVG7(10)
            AVG7(10) = AVG7(9)
            AVG7(9) = AVG7(8)
            AVG7(8) = AVG7(7)
            AVG7(7) = AVG7(6)
            AVG7(6) = AVG7(5)
            AVG7(5) = AVG7(4)
            AVG7(4) = AVG7(3)
            AVG7(3) = AVG7(2)
            AVG7(2) = AVG7(1)
            AVG7(1) = AVG7(0)
            AVG7(0) = AvgValue
            AvgValue7 = (AVG7(11) + AVG7(10) + AVG7(9) + AVG7(8) + AVG7(7) + AVG7(6) + AVG7(5) + AVG7(4) + AVG7(3) + AVG7(2) + AVG7(1) + AVG7(0)) / 12
            TxtAvg7.Text = Format(AvgValue7, StrNumFmt)
        End If
        TxtVal7.Text = Format(AvgValue, StrNumFmt)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData(Counter2) = New PointF(Counter2, -1000)

        ' ********************** Counter # 8 Lazy writes/sec *********************

        AV8(4) = AV8(3)
        AV8(3) = AV8(2)
        AV8(2) = AV8(1)
        AV8(1) = AV8(0)
        AV8(0) = PerfCnt8.NextValue
        AvgValue = (AV8(4) + AV8(3) + AV8(2) + AV8(1) + AV8(0)) / 5000
        If AvgCounter = 0 Then
            AVG8(11) = AVG8(10)
            AVG8(10) = AVG8(9)
            AVG8(9) = AVG8(8)
            AVG8(8) = AVG8(7)
            AVG8(7) = AVG8(6)
            AVG8(6) = AVG8(5)
            AVG8(5) = AVG8(4)
            AVG8(4) = AVG8(3)
            AVG8(3) = AVG8(2)
            AVG8(2) = AVG8(1)
            AVG8(1) = AVG8(0)
            AVG8(0) = AvgValue
            AvgValue8 = (AVG8(11) + AVG8(10) + AVG8(9) + AVG8(8) + AVG8(7) + AVG8(6) + AVG8(5) + AVG8(4) + AVG8(3) + AVG8(2) + AVG8(1) + AVG8(0)) / 12
            TxtAvg8.Text = Format(AvgValue8, StrNumFmt)
        End If
        TxtVal8.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData(Counter2) = New PointF(Counter2, -1000)

        ' ********************* Counter # 9 Page Lookups/sec *********************

        AV9(4) = AV9(3)
        AV9(3) = AV9(2)
        AV9(2) = AV9(1)
        AV9(1) = AV9(0)
        AV9(0) = PerfCnt9.NextValue
        AvgValue = (AV9(4) + AV9(3) + AV9(2) + AV9(1) + AV9(0)) / 5
        If AvgCounter = 0 Then
            AVG9(11) = AVG9(10)
            AVG9(10) = AVG9(9)
            AVG9(9) = AVG9(8)
            AVG9(8) = AVG9(7)
            AVG9(7) = AVG9(6)
            AVG9(6) = AVG9(5)
            AVG9(5) = AVG9(4)
            AVG9(4) = AVG9(3)
            AVG9(3) = AVG9(2)
            AVG9(2) = AVG9(1)
            AVG9(1) = AVG9(0)
            AVG9(0) = AvgValue
            AvgValue9 = (AVG9(11) + AVG9(10) + AVG9(9) + AVG9(8) + AVG9(7) + AVG9(6) + AVG9(5) + AVG9(4) + AVG9(3) + AVG9(2) + AVG9(1) + AVG9(0)) / 12
            TxtAvg9.Text = Format(AvgValue9, StrNumFmt)
        End If
        TxtVal9.Text = Format(AvgValue, StrNumFmt)

        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter1) = New PointF(Counter1, AvgValue)
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData(Counter2) = New PointF(Counter2, -1000)

    End Sub
    Private Sub LoadStaticCounters()

        Dim PerfCnt As New PerformanceCounter
        Dim Value As Long
        Dim ValFormated As String
        Dim TotalMemory As Long
        Dim TotalAllocatedMemory As Long
        Dim PercentMemUsed As Long
        Dim SqlServerStr As String

        If CurrentInstance = "NA" Then
            SqlServerStr = "SQLServer"
        Else
            SqlServerStr = "MSSQL$" & CurrentInstance
        End If

        Try


            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = "Memory"
            PerfCnt.CounterName = "Available MBytes"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue

            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtAvailMbytes.Text = Format(Value, "###,###,###,##0 MB")
            Dim HelpStr As String = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtAvailMbytes, HelpStr)

            TotalMemory = CurrentTotMem
            TotalMemory = TotalMemory / 1000000
            TxtTotMem.Text = TotalMemory.ToString + " MB"

            PercentMemUsed = Math.Round((100 - (Value / TotalMemory) * 100), 1)

            If PercentMemUsed > 90 Then
                ToolTip1.SetToolTip(TxtAvailMbytes, "Warning: Percentage of available memory is low with " & PercentMemUsed.ToString & "% being used. " & vbCrLf & vbCrLf & HelpStr)
                TxtAvailMbytes.BackColor = Color.Orange
            End If

            If PercentMemUsed > 95 Then
                TxtAvailMbytes.BackColor = Color.Red
            End If

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = "Process"
            PerfCnt.CounterName = "Working Set"
            PerfCnt.InstanceName = "sqlservr"

            Value = PerfCnt.NextValue

            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtWorkingSet.Text = Format(Value, "###,###,###,##0")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtWorkingSet, HelpStr)


            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = SqlServerStr & ":Buffer Manager"
            PerfCnt.CounterName = "Buffer cache hit ratio"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue

            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtBufHitRatio.Text = Value
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtBufHitRatio, HelpStr)

            If Value < 95 Then
                ToolTip1.SetToolTip(TxtBufHitRatio, "Warning: Buffer Cache Hit Ratio should not be below 95. " & vbCrLf & vbCrLf & HelpStr)
                TxtBufHitRatio.BackColor = Color.Orange
            End If

            If Value < 90 Then
                TxtBufHitRatio.BackColor = Color.Red
            End If


            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = SqlServerStr & ":Memory Manager"
            PerfCnt.CounterName = "Memory Grants Pending"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue

            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtMemGrantsPending.Text = Format(Value, "###,###,###,##0")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtMemGrantsPending, HelpStr)

            If Value > 5 Then
                ToolTip1.SetToolTip(TxtMemGrantsPending, "Warning: Memory Grants pending should normally be 5 or less " & vbCrLf & vbCrLf & HelpStr)
                TxtMemGrantsPending.BackColor = Color.Orange
            End If

            If Value > 10 Then
                TxtMemGrantsPending.BackColor = Color.Red
            End If


            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = SqlServerStr & ":Memory Manager"
            If CurrentSQLVer = "2000" Then
                PerfCnt.CounterName = "Target Server Memory(KB)"
            Else
                PerfCnt.CounterName = "Target Server Memory (KB)"
            End If

            PerfCnt.InstanceName = ""

            TotalAllocatedMemory = PerfCnt.NextValue
            TxtTargetMemory.Text = Format(TotalAllocatedMemory, "###,###,###,##0 KB")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtTargetMemory, HelpStr)

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = SqlServerStr & ":Memory Manager"
            PerfCnt.CounterName = "Total Server Memory (KB)"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue
            TxtTotServMemory.Text = Format(Value, "###,###,###,##0 KB")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtTotServMemory, HelpStr)

            If Value < TotalAllocatedMemory Then
                ToolTip1.SetToolTip(TxtTotServMemory, "Warning: Total server memory is less that the Target server memory. " & vbCrLf & vbCrLf & HelpStr)
                TxtTotServMemory.BackColor = Color.Red
            End If

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = SqlServerStr & ":Memory Manager"
            PerfCnt.CounterName = "SQL Cache memory (KB)"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue
            TxtSqlCacheMem.Text = Format(Value, "###,###,###,##0 KB")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtSqlCacheMem, HelpStr)

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = "Memory"
            PerfCnt.CounterName = "% Committed Bytes In Use"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue

            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtComtBytes.Text = Value
            TxtComtBytes.Text = TxtComtBytes.Text + " %"
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtComtBytes, HelpStr)

            If Value > 80 Then
                ToolTip1.SetToolTip(TxtComtBytes, "Warning: Committed Bytes should be less than 80% " & vbCrLf & vbCrLf & HelpStr)
                TxtComtBytes.BackColor = Color.Orange
            End If

            If Value > 90 Then
                TxtComtBytes.BackColor = Color.Red
            End If

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = "Memory"
            PerfCnt.CounterName = "Pool Paged Bytes"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue
            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtPoolPageBytes.Text = Format(Value, "###,###,###,###,##0")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtPoolPageBytes, HelpStr)


            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = "Memory"
            PerfCnt.CounterName = "Pool Nonpaged Bytes"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue
            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtPoolNonPageBytes.Text = Format(Value, "###,###,###,###,##0")
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtPoolNonPageBytes, HelpStr)

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = SqlServerStr & ":Buffer Manager"
            PerfCnt.CounterName = "Page life expectancy"
            PerfCnt.InstanceName = ""

            Value = PerfCnt.NextValue
            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtPageLife, HelpStr)
            TxtPageLife.Text = Value
            If Value < 300 Then
                ToolTip1.SetToolTip(TxtPageLife, "Warning: Page Life Expectancy should be > 300. " & vbCrLf & vbCrLf & HelpStr)
                TxtPageLife.BackColor = Color.Orange
            End If

            If Value < 120 Then
                TxtPageLife.BackColor = Color.Red
            End If

            PerfCnt.MachineName = CurrentDB
            PerfCnt.CategoryName = "Paging File"
            PerfCnt.CounterName = "% Usage"
            PerfCnt.InstanceName = "_Total"

            Value = PerfCnt.NextValue

            If Value = 0 Then
                Value = PerfCnt.NextValue
            End If

            TxtPageFilePct.Text = Value
            TxtPageFilePct.Text = TxtPageFilePct.Text + " %"
            HelpStr = Block80(PerfCnt.CounterHelp)
            ToolTip1.SetToolTip(TxtPageFilePct, HelpStr)

            If Value > 75 Then
                ToolTip1.SetToolTip(TxtPageFilePct, "Warning: Paging File % usage should be < 75%. " & vbCrLf & vbCrLf & HelpStr)
                TxtPageFilePct.BackColor = Color.Orange
            End If

            If Value > 90 Then
                TxtPageFilePct.BackColor = Color.Red
            End If


        Catch ex As Exception
            MsgBox("There was a problem loading static memory counter for Machine Name:" & PerfCnt.MachineName.ToString & " CategoryName = " & PerfCnt.CategoryName.ToString & " CounterName = " & PerfCnt.CounterName.ToString & " ERROR = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")

        End Try
    End Sub
    Private Sub LoadCounters()
        ' Get the counters for the selected Instance

        Dim SqlServerStr As String

        If CurrentInstance = "NA" Then
            SqlServerStr = "SQLServer"
        Else
            SqlServerStr = "MSSQL$" & CurrentInstance
        End If

        Try

            ChartMemUse.Header.Text = "Memory Analysis For " & CurrentDB


            AV1 = Nothing
            AV2 = Nothing
            AV3 = Nothing
            AV4 = Nothing
            AV5 = Nothing
            AV6 = Nothing
            AV7 = Nothing
            AV8 = Nothing
            AV9 = Nothing

            ' Create the array sizes of 7 because the average is the avg of the
            ' previous 5 readings.

            ReDim AV1(6)
            ReDim AV2(6)
            ReDim AV3(6)
            ReDim AV4(6)
            ReDim AV5(6)
            ReDim AV6(6)
            ReDim AV7(6)
            ReDim AV8(6)
            ReDim AV9(6)

            ' Set the MachineName, CategoryName, CounterName and InstanceName
            ' properties of each Performance Counter.

            Instance1 = ""
            Instance2 = ""
            Instance3 = ""
            Instance4 = ""
            Instance5 = ""
            Instance6 = ""
            Instance7 = ""
            Instance8 = ""
            Instance9 = ""

            PerfCnt1.MachineName = CurrentDB
            PerfCnt1.CategoryName = "Memory"
            PerfCnt1.CounterName = "Cache Faults/sec"
            PerfCnt1.InstanceName = ""

            PerfCnt2.MachineName = CurrentDB
            PerfCnt2.CategoryName = "Memory"
            PerfCnt2.CounterName = "Pages/sec"
            PerfCnt2.InstanceName = ""

            PerfCnt3.MachineName = CurrentDB
            PerfCnt3.CategoryName = "Memory"
            PerfCnt3.CounterName = "Demand Zero Faults/sec"
            PerfCnt3.InstanceName = ""

            PerfCnt4.MachineName = CurrentDB
            PerfCnt4.CategoryName = SqlServerStr & ":Buffer Manager"
            PerfCnt4.CounterName = "Checkpoint Pages/sec"
            PerfCnt4.InstanceName = ""

            PerfCnt5.MachineName = CurrentDB
            PerfCnt5.CategoryName = "Memory"
            PerfCnt5.CounterName = "Page Faults/sec"
            PerfCnt5.InstanceName = ""

            PerfCnt6.MachineName = CurrentDB
            PerfCnt6.CategoryName = "Memory"
            PerfCnt6.CounterName = "Page Reads/sec"
            PerfCnt6.InstanceName = ""

            PerfCnt7.MachineName = CurrentDB
            PerfCnt7.CategoryName = "Memory"
            PerfCnt7.CounterName = "Page Writes/sec"
            PerfCnt7.InstanceName = ""

            PerfCnt8.MachineName = CurrentDB
            PerfCnt8.CategoryName = SqlServerStr & ":Buffer Manager"
            PerfCnt8.CounterName = "Lazy writes/sec"
            PerfCnt8.InstanceName = ""

            PerfCnt9.MachineName = CurrentDB
            PerfCnt9.CategoryName = SqlServerStr & ":Buffer Manager"
            PerfCnt9.CounterName = "Page Lookups/sec"
            PerfCnt9.InstanceName = ""

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).Label = "Cache Faults/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).Label = "Pages/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).Label = "Demand Zero Faults/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).Label = "Checkpoint pages/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).Label = "Page Faults/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).Label = "Page Reads/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).Label = "Page Writes/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).Label = "Lazy writes/sec"
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).Label = "Page Lookups/sec"

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
            ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120


            ' Setup labels, text boxes and set Legend to True for each of the 9 
            ' performance counters

            LblVal1.Text = PerfCnt1.CounterName

            TxtVal1.Text = 0

            LblAvg1.Text = PerfCnt1.CounterName

            TxtAvg1.Text = 0

            Dim StrHelp As String

            StrHelp = Block80(PerfCnt1.CounterHelp)
            ToolTip1.SetToolTip(TxtVal1, StrHelp)
            ToolTip1.SetToolTip(TxtAvg1, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).LegendEntry = True

            LblVal2.Text = PerfCnt2.CounterName

            TxtVal2.Text = 0

            LblAvg2.Text = PerfCnt2.CounterName

            TxtAvg2.Text = 0


            StrHelp = Block80(PerfCnt2.CounterHelp)
            ToolTip1.SetToolTip(TxtVal2, StrHelp)
            ToolTip1.SetToolTip(TxtAvg2, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).LegendEntry = True

            LblVal3.Text = "Demand 0 Faults/sec"

            TxtVal3.Text = 0

            LblAvg3.Text = "Demand 0 Faults/sec"

            TxtAvg3.Text = 0

            StrHelp = Block80(PerfCnt3.CounterHelp)
            ToolTip1.SetToolTip(TxtVal3, StrHelp)
            ToolTip1.SetToolTip(TxtAvg3, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).LegendEntry = True

            LblVal4.Text = "Checkpoint Pages/sec"

            TxtVal4.Text = 0

            LblAvg4.Text = "Checkpoint Pages/sec"

            TxtAvg4.Text = 0

            StrHelp = Block80(PerfCnt4.CounterHelp)
            ToolTip1.SetToolTip(TxtVal4, StrHelp)
            ToolTip1.SetToolTip(TxtAvg4, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).LegendEntry = True

            LblVal5.Text = PerfCnt5.CounterName

            TxtVal5.Text = 0

            LblAvg5.Text = PerfCnt5.CounterName

            TxtAvg5.Text = 0

            StrHelp = Block80(PerfCnt5.CounterHelp)
            ToolTip1.SetToolTip(TxtVal5, StrHelp)
            ToolTip1.SetToolTip(TxtAvg5, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).LegendEntry = True

            LblVal6.Text = "Page Reads/sec"

            TxtVal6.Text = 0

            LblAvg6.Text = "Page Reads/sec"

            TxtAvg6.Text = 0

            StrHelp = Block80(PerfCnt6.CounterHelp)
            ToolTip1.SetToolTip(TxtVal6, StrHelp)
            ToolTip1.SetToolTip(TxtAvg6, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).LegendEntry = True

            LblVal7.Text = "Page writes/sec"

            TxtVal7.Text = 0

            LblAvg7.Text = "Page writes/sec"

            TxtAvg7.Text = 0

            StrHelp = Block80(PerfCnt7.CounterHelp)
            ToolTip1.SetToolTip(TxtVal7, StrHelp)
            ToolTip1.SetToolTip(TxtAvg7, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).LegendEntry = True

            LblVal8.Text = "Lazy Writes/sec"

            TxtVal8.Text = 0

            LblAvg8.Text = "Lazy Writes/sec"

            TxtAvg8.Text = 0

            StrHelp = Block80(PerfCnt8.CounterHelp)
            ToolTip1.SetToolTip(TxtVal8, StrHelp)
            ToolTip1.SetToolTip(TxtAvg8, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).LegendEntry = True

            LblVal9.Text = "Page Lookups/sec"

            TxtVal9.Text = 0

            LblAvg9.Text = "Page Lookups/sec"

            TxtAvg9.Text = 0

            StrHelp = Block80(PerfCnt9.CounterHelp)
            ToolTip1.SetToolTip(TxtVal9, StrHelp)
            ToolTip1.SetToolTip(TxtAvg9, StrHelp)

            ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).LegendEntry = True

        Catch ex As Exception

            MsgBox("There was a problem loading dynamic memory counters " & " ERROR = " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")

        End Try
    End Sub

    Private Sub Rdo100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 100
        MaxAxisY = 100
    End Sub

    Private Sub Rdo250_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo250.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 250
        MaxAxisY = 250
    End Sub

    Private Sub Rdo500_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo500.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 500
        MaxAxisY = 500
    End Sub

    Private Sub Rdo1000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo1000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 1000
        MaxAxisY = 1000
    End Sub

    Private Sub Rdo10000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo10000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 10000
        MaxAxisY = 10000
    End Sub

    Private Sub Rdo100000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 100000
        MaxAxisY = 100000
    End Sub

    Private Sub Rdo1000000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo1000000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 1000000
        MaxAxisY = 1000000
    End Sub
    Private Sub Rdo10000000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo10000000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 10000000
        MaxAxisY = 10000000
    End Sub
    Private Sub Rdo100000000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo100000000.CheckedChanged
        ChartMemUse.ChartArea.AxisY.Max = 100000000
        MaxAxisY = 100000000
    End Sub

    Private Sub Rdo5Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo5Min.CheckedChanged
        IntTime = 299
        Counter1 = 0
        Counter2 = 1
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()

        ChartMemUse.ChartArea.AxisX.Max = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 300
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 300
    End Sub

    Private Sub Rdo2Min_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rdo2Min.CheckedChanged
        IntTime = 119
        Counter1 = 0
        Counter2 = 1
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Clear()
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Clear()

        ChartMemUse.ChartArea.AxisX.Max = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(0).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(1).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(2).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(3).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(4).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(5).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(6).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(7).PointData.Length = 120
        ChartMemUse.ChartGroups(0).ChartData.SeriesList(8).PointData.Length = 120

    End Sub

    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        If CmdStop.Text = "Stop" Then
            Timer1.Enabled = False
            CmdStop.Text = "Start"
        Else
            Timer1.Enabled = True
            CmdStop.Text = "Stop"
        End If
    End Sub

    Private Sub WelvatoMemMonitor_FormClosing(ByVal sender As Object, _
                       ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        PerfCnt1.Dispose()
        PerfCnt2.Dispose()
        PerfCnt3.Dispose()
        PerfCnt4.Dispose()
        PerfCnt5.Dispose()
        PerfCnt6.Dispose()
        PerfCnt7.Dispose()
        PerfCnt8.Dispose()
        PerfCnt9.Dispose()
        ChartMemUse.Dispose()
    End Sub

    Private Sub AdministratorsGuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdministratorsGuideToolStripMenuItem.Click
        Try
            ' call help file 
            System.Diagnostics.Process.Start(System.Environment.CurrentDirectory + "\WELVATOHelp.pdf")

        Catch ex As Exception
            MsgBox("Unable to locate WELVATOHelp.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try

    End Sub

    Private Sub HelpWithMemoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpWithMemoryToolStripMenuItem.Click
        Try
            ' call help file 
            System.Diagnostics.Process.Start(System.Environment.CurrentDirectory + "\WELVATO Memory Performance.pdf")

        Catch ex As Exception
            MsgBox("Unable to locate WELVATO Memory Performance.pdf ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
End Class
