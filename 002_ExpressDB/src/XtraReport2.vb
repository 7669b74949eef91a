' Formats one report row per Test. The Detail band's handler styles the DP/TE chart by ear and
' overlays norm bands when they apply. It also fills the outcome, protocol, timing, instrument and
' date labels, and shows either the SNR chart or the DP/TE chart. The SNR chart's point-draw
' handler colours each bar from the frequency whose value matches the point's argument. The
' XrLFreq handler builds a fixed-width text table of the same frequencies. Both BeforePrint
' handlers call SortByFrequency and SetValuesToDisplay before reading frequency values. Each keeps
' its own last-seen Test so it can skip a row whose Test equals the previous one.
Imports System.Collections.Generic
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports System.ComponentModel


Public Class XtraReport2

    ''' <summary>
    ''' Test printed by the previous Detail band. Detail_BeforePrint compares it with the current
    ''' row to cancel a repeated band.
    ''' </summary>
    Dim lastTest As Test = Nothing
    ''' <summary>
    ''' Separate last-seen Test for XrLFreq_BeforePrint, so its repeat check does not depend on the
    ''' Detail band's check.
    ''' </summary>
    Dim lastTestFreq As Test = Nothing

    ''' <summary>
    ''' Set by the caller before printing. Only when it equals DataForm.PrintModeEnum.Single is the
    ''' test number label written; in other modes the label keeps whatever text it already had.
    ''' </summary>
    Public PrintSaveMode As Integer

    ''' <summary>
    ''' Runs before each detail band. It reads the current Test, cancels the band for a repeated
    ''' Test, and then sets every chart and label from that Test.
    ''' </summary>
    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Detail.BeforePrint
        Dim sOutcome As String
        Dim sEar As String
        Dim xyDiagram As DevExpress.XtraCharts.XYDiagram

        ' A row that is not a Test leaves the band unformatted but still printed, because e.Cancel
        ' stays False.
        Dim currentTest As Test = GetCurrentRow()

        If (currentTest Is Nothing) Then
            Exit Sub
        End If

        ' Both calls run before any frequency data is read, so the norm list, pass line and labels
        ' see sorted values prepared for display.
        currentTest.SortByFrequency()
        currentTest.SetValuesToDisplay()

        ' The first row is just recorded. On later rows, a Test that Equals the previous one sets
        ' e.Cancel, so the band is suppressed; otherwise it becomes the new reference.
        If (lastTest Is Nothing)
            lastTest = currentTest
        Else
            If (lastTest.Equals(currentTest))
                e.Cancel = True
                Return
            End If

            lastTest = currentTest
        End If

        sEar = ""

        sOutcome = ""

        ' 'R' draws red circles and 'L' draws blue crosses. Any other ear value only sets the
        ' error text and leaves the series styled as the last R or L row left it.
        If currentTest.Ear = "R"c Then
            sEar = My.Resources.Resources.Right

            Me.XrChartDPTE.Series("DPTE").View.Color = Color.Red
            Dim pView As PointSeriesView = Me.XrChartDPTE.Series("DPTE").View
            pView.PointMarkerOptions.Kind = MarkerKind.Circle

            Dim cm As Marker = pView.PointMarkerOptions
            cm.Color = Color.Red
            cm.BorderColor = Color.Red
        ElseIf currentTest.Ear = "L"c Then
            sEar = My.Resources.Resources.Left

            Me.XrChartDPTE.Series("DPTE").View.Color = Color.Blue
            Dim pView As PointSeriesView = Me.XrChartDPTE.Series("DPTE").View
            pView.PointMarkerOptions.Kind = MarkerKind.Cross

            Dim cm As Marker = pView.PointMarkerOptions
            cm.Color = Color.Blue
            cm.BorderColor = Color.Blue
        Else
            sEar = My.Resources.Resources.AnError
        End If


        ' Stays Nothing unless norms are switched on in MainForm, TestType is non-negative and the
        ' row really is a DPTest. A Nothing here hides all three norm series.
        Dim boysTownNormsTest As DPTest = Nothing

        If (MainForm.BoysTownNormsVisibility) Then
            ' Norms only supported on DPTest, not yet on TETest
            If currentTest.TestType >= 0 Then

                boysTownNormsTest = TryCast(currentTest, DPTest)
                If boysTownNormsTest Is Nothing Then
                    Debug.Print("Old style DP test")
                End If
            End If

        End If

        If (boysTownNormsTest Is Nothing)
            HideBTNorms()
        Else

            Dim theSeries As Series
            Dim freqCollectionWithItemsWithNorms As New BindingList(Of DPTestFrequency)()
            ' **Put the lists with new Property to use the databound tool with new property(BTNorms)**
            MainForm.ComputeBTValues(currentTest.Frequencies, freqCollectionWithItemsWithNorms)

            ' MainForm.ComputeBTValues may add no items. An empty list hides the bands just as a
            ' missing DPTest does.
            If (freqCollectionWithItemsWithNorms.Count > 0)
                ' Three range series share the same list and argument. BTHigh spans the 95th to
                ' 90th percentile, BTMed the 90th to 10th and BTLow the 10th to 5th, with two
                ' value members per frequency point.
                theSeries = Me.XrChartDPTE.Series("BTHigh")
                theSeries.DataSource = freqCollectionWithItemsWithNorms
                theSeries.Visible = True
                theSeries.ArgumentDataMember = "FrequencyValue"
                theSeries.ValueDataMembers.AddRange(New String() {"BTNPercentile95", "BTNPercentile90"})

                theSeries = Me.XrChartDPTE.Series("BTMed")
                theSeries.DataSource = freqCollectionWithItemsWithNorms
                theSeries.Visible = True
                theSeries.ArgumentDataMember = "FrequencyValue"
                theSeries.ValueDataMembers.AddRange(New String() {"BTNPercentile90", "BTNPercentile10"})

                theSeries = Me.XrChartDPTE.Series("BTLow")
                theSeries.DataSource = freqCollectionWithItemsWithNorms
                theSeries.Visible = True
                theSeries.ArgumentDataMember = "FrequencyValue"
                theSeries.ValueDataMembers.AddRange(New String() {"BTNPercentile10", "BTNPercentile5"})

            Else
                HideBTNorms()
            End If

        End If


        ' The chart diagram is passed to MainForm so it can draw the minimum-emissions pass line
        ' for this Test.
        xyDiagram = Me.XrChartDPTE.Diagram
        MainForm.SetMinEmissionsPassLine(currentTest, xyDiagram, True)

        ' Maps the outcome to resource text. TestNotDone yields an empty string, so the ear label
        ' ends with just the ear name and a colon.
        Select Case (currentTest.TestOutcome)
            Case OutcomeEnum.TestNotStartedYet
                sOutcome = My.Resources.Resources.CANNOTOBTAINPRESSURE

            Case OutcomeEnum.SealError
                sOutcome = My.Resources.Resources.SealError

            Case OutcomeEnum.BadTest
                sOutcome = My.Resources.Resources.BadTest

            Case OutcomeEnum.TestNotDone
                sOutcome = ""

            Case OutcomeEnum.Refer
                sOutcome = My.Resources.Resources.REFER

            Case OutcomeEnum.Pass
                sOutcome = My.Resources.Resources.PASS

            Case Else
                sOutcome = My.Resources.Resources.UnrecognizedTestOutcome
        End Select


        ' Combines ear and outcome as "{ear}: {outcome}", using the strings chosen above.
        Me.XrLEar.Text = String.Format("{0}: {1}", sEar, sOutcome)

        Dim sText As String = currentTest.ProtocolName
        XrLProtocol.Text = sText.Trim()

        ' CInt rounds TAvg to the nearest integer with ties going to even, so 12.5 prints as 12
        ' and 13.5 as 14.
        Me.XrLAvgTime.Text = My.Resources.Resources.TAvg & ": " & CInt(currentTest.TAvg) & " " & My.Resources.Resources.Sec

        ' Three blank arguments fill the resource's placeholders, so only its fixed wording shows.
        Me.XrLLabelInstrument.Text = String.Format(My.Resources.Resources.InstrumentColon3Args, " ", " ", " ")

        ' A null or empty serial becomes a single space, so the label always has two
        ' space-separated parts.
        Me.XrLSerialInstrument.Text = String.Format("{0} {1}", IIf(String.IsNullOrEmpty(currentTest.InstrumentSerial), " ", currentTest.InstrumentSerial), IIf(String.IsNullOrEmpty(currentTest.ProbeSerial), " ", currentTest.ProbeSerial))


        If PrintSaveMode = DataForm.PrintModeEnum.Single Then
            ' D3 zero-pads the number to three digits, so 7 prints as "007".
            Me.XrLTestNumber.Text = String.Format("{0:D3}", currentTest.TestNumber)
        End If

        ' G prints the general date and long time pattern of the current culture.
        Me.XrLTDate.Text = String.Format("{0:G}", currentTest.TestDate)
        Me.XrLFwVersion.Text = currentTest.FWVersion

        Me.XrChartSNR.Visible = (Module1.InstrumentGraphTypeSetting = DataForm.InstrumentGraphTypeEnum.SNR)

        If (Me.XrChartSNR.Visible) Then
            MainForm.SetPassSNRLine(currentTest, Me.XrChartSNR.Diagram, True)
        Else
            Dim legendText = ""

            ' The sign of TestType separates DP tests (zero or more) from TE tests (negative), as
            ' in the norms check and the frequency table.
            If currentTest.TestType >= 0 Then
                legendText = My.Resources.Resources.DP
            Else
                legendText = My.Resources.Resources.TE
            End If

            Me.XrChartDPTE.Series("DPTE").LegendText = legendText
        End If

        Me.XrChartDPTE.Visible = Not Me.XrChartSNR.Visible
    End Sub

    ''' <summary>
    ''' Hides the three norm range series for rows that have no norm data.
    ''' </summary>
    Private Sub HideBTNorms()
        Me.XrChartDPTE.Series("BTHigh").Visible = False
        Me.XrChartDPTE.Series("BTMed").Visible = False
        Me.XrChartDPTE.Series("BTLow").Visible = False
    End Sub


    ''' <summary>
    ''' Called once per bar of the SNR chart. The point's NumericalArgument is compared exactly with
    ''' each FrequencyValue; the first match is styled and the handler returns, and unmatched points
    ''' keep their default look.
    ''' </summary>
    Private Sub XrChartSNR_CustomDrawSeriesPoint(sender As Object, e As CustomDrawSeriesPointEventArgs) Handles XrChartSNR.CustomDrawSeriesPoint
        Dim barDrawOptions As BarDrawOptions = e.SeriesDrawOptions

        If barDrawOptions Is Nothing Then
            Return
        End If

        Dim currentTest As Test = GetCurrentRow()

        If (currentTest Is Nothing) Then
            Return
        End If
        Dim sideBySideSeriesView As SideBySideBarSeriesView
        Dim frequency As Frequency

        Dim freq As Double
        Dim PassFreq As Boolean = False


        If PassFreq Then
            sideBySideSeriesView = TryCast(e.Series.View, SideBySideBarSeriesView)
            If sideBySideSeriesView IsNot Nothing
                sideBySideSeriesView.Transparency = 255
                sideBySideSeriesView.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]

                barDrawOptions.Color = Color.Transparent
                barDrawOptions.Border.Color = Color.Transparent
            End If
        End If

        freq = e.SeriesPoint.NumericalArgument
        For Each frequency In currentTest.Frequencies
            If frequency.FrequencyValue = freq
                Dim iaTag As Module1.IA_SNRGraphTag = TryCast(e.SeriesPoint.Tag, Module1.IA_SNRGraphTag)
                If iaTag Is Nothing Then
                    iaTag = New Module1.IA_SNRGraphTag()
                End If

                ' A frequency with no accepted blocks gets a transparent bar and border. The text
                ' table shows such a frequency as a dashed row.
                If (frequency.PercentBlockAccept <= 0)
                    barDrawOptions.Color = Color.Transparent
                    barDrawOptions.Border.Color = Color.Transparent

                    iaTag = Nothing
                Else
                    ' When the test's PassFreq is zero, accepted bars are light gray and results
                    ' are not shown.
                    If currentTest.PassFreq = 0 Then
                        If PassFreq Then
                            iaTag.RectangleIsFilled = True

                            If (CType(currentTest.Ear, String) = "L")
                                iaTag.Rectangle_Color = Module1.IA_SNRGraphTag.IA_BLUE
                            Else
                                iaTag.Rectangle_Color = Module1.IA_SNRGraphTag.IA_RED
                            End If

                            barDrawOptions.Color = Color.Transparent

                            e.SeriesPoint.Tag = iaTag
                        Else
                            barDrawOptions.Color = Color.LightGray
                        End If
                    Else
                        If PassFreq Then
                            iaTag.RectangleIsFilled = False
                            iaTag.Checkmark_Color = Nothing

                            If frequency.Result = "P"c
                                iaTag.RectangleIsFilled = True
                                iaTag.Rectangle_Color = Module1.IA_SNRGraphTag.IA_GREEN

                                iaTag.Checkmark_Color = IIf(CType(currentTest.Ear, String) = "L", Module1.IA_SNRGraphTag.IA_BLUE, Module1.IA_SNRGraphTag.IA_RED)
                                iaTag.DrawCheckmark = True
                            ElseIf frequency.Result = " "c
                                If (currentTest.Ear = "L")
                                    iaTag.Rectangle_Color = Module1.IA_SNRGraphTag.IA_BLUE
                                Else
                                    iaTag.Rectangle_Color = Module1.IA_SNRGraphTag.IA_RED
                                End If
                            ElseIf (frequency.Result = "*"c)
                                iaTag.Rectangle_Color = Color.Magenta
                            Else
                                iaTag.Rectangle_Color = Color.LightGray
                            End If

                            e.SeriesPoint.Tag = iaTag
                        Else
                            ' With PassFreq set, a 'P' result fills the bar gray. Any other result
                            ' draws a white bar with a black border.
                            If frequency.Result = "P"c
                                barDrawOptions.Color = Color.Gray
                            Else
                                barDrawOptions.Color = Color.White
                                barDrawOptions.Border.Color = Color.Black
                            End If
                        End If
                    End If
                End If
                Return
            End If
        Next

    End Sub


    ''' <summary>
    ''' Builds the frequency table text. Vertical padding comes first, then a header for DP or TE
    ''' tests, then one fixed-width row per frequency.
    ''' </summary>
    Private Sub XrLFreq_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrLFreq.BeforePrint
        Dim data As String = String.Empty
        Dim sOutcome As String = String.Empty
        Dim DPTEFreq1 As Single
        Dim DPTEFreq2 As Single
        Dim fTEPeak As Single
        Dim strTEPeak As String

        Dim currentTest As Test = GetCurrentRow()

        If (currentTest Is Nothing) Then
            Exit Sub
        End If

        ' A repeated Test exits without touching the label, so it keeps the text built for the
        ' previous row.
        If (lastTestFreq Is Nothing)
            lastTestFreq = currentTest
        Else
            If lastTestFreq.Equals(currentTest)
                Exit Sub
            End If

            lastTestFreq = currentTest
        End If


        ' With no frequencies the text is cleared.
        If currentTest.Frequencies.Count = 0 Then
            Me.XrLFreq.Text = String.Empty
            Return
        End If

        Dim localHeaderIndex As Double = 0
        ' Padding shrinks as frequencies grow. With 5 frequencies, (14 - 5 - 3) / 2 = 3, and the
        ' loop runs for indices 0 to 3, adding 4 line breaks.
        Dim totalHeaderLines As Double = ((14 - currentTest.Frequencies.Count) - 3) / 2

        While localHeaderIndex <= totalHeaderLines
            data &= vbCrLf
            localHeaderIndex += 1
        End While


        Try
            currentTest.SortByFrequency()
            currentTest.SetValuesToDisplay()

            Dim dpTestFreq As DPTestFrequency
            Dim teTestFreq As TETestFrequency
            Dim dpteFreq As Frequency

            If currentTest.TestType >= 0 Then
                ' Header widths line up with the row formats below: 7/3/3/8/8/8 for DP and
                ' 6/5/8/8/8 for TE, followed by a blank line.
                data &= String.Format("{0,7}{1,3}{2,3}{3,8}{4,8}{5,8}" & Environment.NewLine & Environment.NewLine, "F2", " L1", " L2", " DP", "NF", " SNR")
            Else
                data &= String.Format("{0,6}{1,5}{2,8}{3,8}{4,8}" & Environment.NewLine & Environment.NewLine, "  F", "L", " TE", "NF", " SNR")

            End If


            ' Bit 0 of Flags marks high-resolution values, which are stored scaled and divided by
            ' 256 before printing.
            Dim bHighResolution As Boolean = ((currentTest.Flags And &H1) <> 0)


            For freqIndex As Integer = 0 To currentTest.Frequencies.Count - 1

                Dim sCrLfSingleEntry As String
                ' Every row except the last ends with a newline, so the label has no trailing
                ' empty line.
                sCrLfSingleEntry = IIf(freqIndex = (currentTest.Frequencies.Count - 1), String.Empty, Environment.NewLine)
                dpteFreq = currentTest.Frequencies(freqIndex)

                ' The outcome text is taken from the base-typed frequency before it is cast to the
                ' DP or TE subtype.
                sOutcome = GetLocalizedOutcome(dpteFreq)


                If currentTest.TestType >= 0 Then
                    dpTestFreq = TryCast(currentTest.Frequencies(freqIndex), DPTestFrequency)

                    dpteFreq = dpTestFreq
                    teTestFreq = Nothing

                    If (dpteFreq Is Nothing) Then
                        ' An entry of the wrong subtype prints the InvalidFrequency resource,
                        ' formatted with its frequency value.
                        data &= String.Format(String.Concat(My.Resources.Resources.InvalidFrequency, sCrLfSingleEntry), currentTest.Frequencies(freqIndex).FrequencyValue)

                    Else
                        If ((currentTest.Flags And &H1) <> 0)
                            ' For example, a high-resolution P1 of 16640 gives 16640 / 256 = 65,
                            ' which prints as " 65".
                            DPTEFreq1 = dpTestFreq.P1 / 256.0
                            DPTEFreq2 = dpTestFreq.P2 / 256.0
                        Else
                            DPTEFreq1 = dpTestFreq.P1
                            DPTEFreq2 = dpTestFreq.P2
                        End If

                        If (dpTestFreq.PercentBlockAccept <= 0)
                            ' Frequencies with no accepted blocks show only the frequency followed
                            ' by dashes instead of values.
                            data = data & String.Format("{0,7:f1} ---------------------------------", dpTestFreq.FrequencyValue) & sCrLfSingleEntry
                        Else
                            ' A frequency of 2000 prints as " 2000.0". The levels use no decimals,
                            ' the emission, noise floor and SNR columns one decimal each, and the
                            ' outcome is padded to four characters.
                            data = data & String.Format("{0,7:f1}{1,3:f0}{2,3:f0}{3,8:f1}{4,8:f1}{5,8:f1}{6,4}", dpTestFreq.FrequencyValue, DPTEFreq1, DPTEFreq2, dpTestFreq.DPTEEmissionsToPlot, dpTestFreq.NFToPlot, dpTestFreq.SNRToPlot, sOutcome) & sCrLfSingleEntry
                        End If

                    End If

                Else
                    teTestFreq = TryCast(currentTest.Frequencies(freqIndex), TETestFrequency)
                    dpteFreq = teTestFreq
                    dpTestFreq = Nothing

                    If (dpteFreq Is Nothing) Then
                        data &= String.Format(String.Concat(My.Resources.Resources.InvalidFrequency, sCrLfSingleEntry), currentTest.Frequencies(freqIndex).FrequencyValue)
                    Else

                        strTEPeak = ""
                        ' The TE peak is printed only on the first row, scaled by the same
                        ' resolution flag, and left blank on every later row.
                        If (freqIndex = 0)
                            fTEPeak = IIf(bHighResolution, teTestFreq.TEPeak / 256.0, teTestFreq.TEPeak)
                            strTEPeak = String.Format("{0:f0}", fTEPeak)
                        Else
                            strTEPeak = ""
                        End If

                        If (teTestFreq.PercentBlockAccept <= 0)
                            data = data & String.Format("{0,6:f1} --------------------------------", teTestFreq.FrequencyValue) & sCrLfSingleEntry
                        Else
                            data = data & String.Format("{0,6:f1}{1,5}{2,8:f1}{3,8:f1}{4,8:f1}{5,4}", teTestFreq.FrequencyValue, strTEPeak, teTestFreq.DPTEEmissionsToPlot, teTestFreq.NFToPlot, teTestFreq.SNRToPlot, sOutcome) & sCrLfSingleEntry
                        End If

                    End If

                End If


            Next
            Me.XrLFreq.Text = data
        Catch ex As Exception
            ' An exception is logged and the label keeps its previous text, because data is
            ' assigned only after the loop finishes.
            LogException(ex, True)
        End Try

    End Sub
End Class
