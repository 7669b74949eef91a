' Generates test patients in bulk and displays one test's per-frequency results as fixed-width
' text in a memo editor, as rows in a local DataTable, and as chart series. A negative TestType
' selects the transient-evoked (TE) layout and any other value selects the distortion-product (DP)
' layout. Bit 0 of Flags selects linear mode, where raw levels are divided by 256. Both display
' methods sort the frequencies and call SetValuesToDisplay before reading any of the ToPlot
' properties. The shared helpers switch or rebuild the constant lines on a diagram's Y axis, and
' HideBTNorms removes the norm bands when no DP norms apply.
Imports System.ComponentModel
Imports System.Data
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraReports.UI
Imports DevExpress.Xpo.DB
Imports DevExpress.Xpo
Imports System.Drawing

Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports DevExpress.XtraReports.Parameters


Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Each pass builds one Patient in a shared UnitOfWork, fills it with generated values, adds
    ''' its tests and commits. An exception inside a pass is logged and the loop moves on, so one
    ''' bad record does not stop the batch. Afterwards both patient collections are reloaded so the
    ''' lists show the new rows, and the message reports only the commits that succeeded.
    ''' </summary>
    Private Sub AddPatients()
        Try
            ' Next's upper bound is exclusive, so rand is 0 to 29 and newpats, the inclusive loop
            ' end, is rand + 9999.
            Dim rand As Integer = rnd.Next(0, 30)
            Dim newpats As Integer = rand + 10000 - 1
            Dim PatientCount As Integer
            Dim added As Integer



            ' One UnitOfWork serves every pass, with CommitTransaction called once per patient
            ' rather than once at the end.
            Using uow As New UnitOfWork

            Debug.Print("Adding patients")

            ' The loop runs from rand to rand + 9999, always 10000 passes, the count that
            ' NEW_PATIENTS names. For example, rand = 7 gives i = 7 to 10006, and the random
            ' start makes names differ between batches.
            For i As Integer = rand To newpats
                ' PatientCount counts every pass, including failed ones, and drives the progress
                ' print every 100 passes, while added counts only successful commits.
                PatientCount += 1
                If (PatientCount Mod 100 = 0) Then
                    Debug.Print("Added " + PatientCount.ToString + " patients")
                End If
                Try


                    Dim p As New Patient(uow)
                    ' Next(0, 24) gives 0 to 23, and adding Asc("a") maps that to "a" through "x",
                    ' so "y" and "z" never appear. Three such letters give tags such as "kqb".
                    Dim ln As String = ChrW(rnd.Next(0, Asc("x") - Asc("a") + 1) + Asc("a")) & ChrW(rnd.Next(0, Asc("x") - Asc("a") + 1) + Asc("a")) & ChrW(rnd.Next(0, Asc("x") - Asc("a") + 1) + Asc("a"))

                    ' PadLeft only affects i below 100, so i = 7 becomes "007" and 1234 stays
                    ' "1234". With ln = "kqb", this gives "Last1kqb007".
                    p.LastName = "Last1" + ln + i.ToString.PadLeft(3, "0"c)
                    p.FirstName = "First" + ln + i.ToString.PadLeft(3, "0"c)

                    ' The longest possible ID joins "Last1" + 3 letters + 5 digits with "First" +
                    ' 3 letters + 5 digits, which is 26 characters, so the 30-character cut does
                    ' not trigger for names built here.
                    Dim pid As String = p.LastName + p.FirstName
                    If (pid.Length > 30) Then
                        pid = pid.Substring(0, 30)
                    End If

                    p.PatientID = pid
                    ' Next(-300, -200) yields -300 to -201, so the birth date falls 201 to 300
                    ' days before the current time.
                    p.DateOfBirth = Now.AddDays(rnd.Next(-300, -200))


                    Dim r As Double = rnd.NextDouble

                    ' With r in [0, 1), the split is 30% Physician1, 40% Physician2, 20%
                    ' Physician3, and for r at or above 0.9 (10%) Doctor is left unset.
                    If (r < 0.3) Then
                        p.Doctor = "Physician1"
                    ElseIf (r < 0.7) Then
                        p.Doctor = "Physician2"
                    ElseIf (r < 0.9) Then
                        p.Doctor = "Physician3"
                    End If


                    ' AddTests receives the same unit of work, so the tests are committed together
                    ' with their patient in the next step.
                    AddTests(p, uow)

                    uow.CommitTransaction()
                    added += 1
                Catch ex As Exception
                    LogException(ex, True)
                End Try


            Next
            End Using

            ribbonStatusBar.Text = ""

            XpCollPatients.Reload()
            XpCollRecentPatients.Reload()

            XtraMessageBox.Show(Me, String.Format("Added {0} new patients", added), BrandedProductName)
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Writes a header with the test date and then one formatted line per frequency to the editor,
    ''' while adding a matching row of display strings to the table for each entry. The grid column
    ''' captions are rewritten for the TE or DP layout. If there are no frequencies, the method
    ''' returns after the header and message and leaves the captions as they were.
    ''' </summary>
    Private Sub ShowFrequencyData(ByRef editor As MemoEdit, ByRef t As Test)

        Dim Table As New DataTable

        Table.Columns.Add("F2")
        Table.Columns.Add("L1")
        Table.Columns.Add("L2")
        Table.Columns.Add("Emissions")
        Table.Columns.Add("NF")
        Table.Columns.Add("SNR")


        ' EditValue is an Object, so each += below concatenates text onto the current value.
        editor.EditValue = String.Empty
        editor.EditValue = ""


        editor.EditValue += vbNewLine + My.Resources.Resources.TestDateAndTime + ": " + vbNewLine + vbNewLine + "" + t.TestDate + vbNewLine


        If (t.Frequencies.Count = 0) Then

            editor.EditValue += vbNewLine + My.Resources.Resources.NoFrequencyDataIsAvailable
            Exit Sub
        End If

        ' Sorting puts rows in ascending frequency order, and SetValuesToDisplay must run first
        ' because every line below reads the derived ToPlot values.
        t.SortByFrequency()
        t.SetValuesToDisplay()


        ' Bit 0 of Flags selects linear mode, which divides the raw levels by 256 and shows one
        ' decimal place. When the bit is clear, whole dB values are shown.
        Dim linear As Boolean = (t.Flags And 1) <> 0
        Dim gridview As DevExpress.XtraGrid.Views.Grid.GridView = GridControlFr.MainView
        Dim gridcols = gridview.Columns
        Dim s() As String
        Dim oaefs As String

        ' The TE layout uses six cells per row and hides grid column 6. The DP branch instead adds
        ' a seventh "Result" table column and shows that grid column.
        If (t.TestType < 0) Then 'TE
            s = {"", "", "", "", "", ""}
            gridcols(0).Caption = "F"
            gridcols(1).Caption = "L"
            gridcols(2).Caption = "TE"
            gridcols(3).Caption = "NF"
            gridcols(4).Caption = "SNR"

            gridcols(5).Caption = My.Resources.Resources.Result
            gridcols(6).Visible = False

            Dim tech As String

            If linear Then
                ' The 8-wide second header field spans the two 4-wide fields that each row writes
                ' before the emissions column: an empty filler and the peak value.
                tech = String.Format("{0,4}{1,8}{2,7}{3,7}{4,7}", "  F", "  L", "   TE", "   NF", "  SNR")
            Else
                tech = "  F       L    TE   NF   SNR "
            End If

            editor.EditValue += vbNewLine + tech + vbNewLine + vbNewLine

            Dim te As TETestFrequency
            Dim line As String
            Dim b As Single
            Dim f As Frequency

            oaefs = ""

            For i = 0 To t.Frequencies.Count - 1
                f = t.Frequencies(i)
                te = TryCast(f, TETestFrequency)
                If te IsNot Nothing Then
                    ' The peak value appears only on the first frequency's row and is blank on
                    ' later rows. In linear mode a TEPeak of 5120 shows as "20".
                    If (i = 0) Then
                        b = CSng(IIf(linear, te.TEPeak / 256, te.TEPeak))
                        oaefs = String.Format("{0:f0}", b)
                    Else
                        oaefs = ""
                    End If

                    s(1) = oaefs
                End If

                ' An entry that is not a TE frequency adds a two-cell row holding its frequency
                ' and an error text. No text line is appended to the editor for it.
                If (te Is Nothing) Then
                    line = String.Format(My.Resources.Resources.InvalidFrequency, f.FrequencyValue)
                    Table.Rows.Add(String.Format("{0:f1}", f.FrequencyValue), My.Resources.Resources.AnError)
                Else
                    Dim outcome As String = GetLocalizedOutcome(te)

                    ' A PercentBlockAccept of zero or less marks an unmeasured frequency, so its
                    ' row is shown as dashes. Frequencies below 10 keep one decimal (1.5 gives "
                    ' 1.5"), and the rest print unformatted.
                    If (te.PercentBlockAccept <= 0) Then 'not measured. 
                        If (te.FrequencyValue < 10) Then
                            line = String.Format("{0,4:f1}   ---------------------", te.FrequencyValue)
                            s(0) = String.Format("{0:f1}", te.FrequencyValue)
                        Else
                            line = String.Format("{0,4}   ---------------------", te.FrequencyValue)
                            s(0) = String.Format("{0:f0}", te.FrequencyValue)
                        End If


                        ' This overwrites cells 1 to 5, including any peak value set above, so an
                        ' unmeasured first row shows "--" in the grid instead of the peak.
                        For j As Integer = 1 To 5
                            s(j) = "--"
                        Next

                    Else 'we have TE test data for this frequency
                        ' There are four text layouts: dB or linear, crossed with frequency below
                        ' 10 or not. The dB layouts print SNR in 5-wide columns, while the linear
                        ' layouts print SNRToPlot with one decimal in 7-wide columns.
                        If (Not linear And (te.FrequencyValue < 10)) Then 'low TE in DB SPL
                            line = String.Format("{0,4:f1}{1,4}{2,4}{3,5}{4,5}{5,5}{6,4}", te.FrequencyValue, "", oaefs, te.DPTEEmissionsToPlot, te.NFToPlot, te.SNR, outcome)

                        ElseIf (Not linear) Then
                            line = String.Format("{0,4}{1,4}{2,4}{3,5}{4,5}{5,5}{6,4}", te.FrequencyValue, "", oaefs, te.DPTEEmissionsToPlot, te.NFToPlot, te.SNR, outcome)

                        ElseIf (te.FrequencyValue < 10) Then
                            line = String.Format("{0,4:f1}{1,4}{2,4}{3,7:f1}{4,7:f1}{5,7:f1}{6,4}", te.FrequencyValue, "", oaefs, te.DPTEEmissionsToPlot, te.NFToPlot, te.SNRToPlot, outcome)

                        Else
                            line = String.Format("{0,4}{1,4}{2,4}{3,7:f1}{4,7:f1}{5,7:f1}{6,4}", te.FrequencyValue, "", oaefs, te.DPTEEmissionsToPlot, te.NFToPlot, te.SNRToPlot, outcome)
                        End If


                        ' Grid frequencies below 10 get one decimal (4 gives "4.0") and higher
                        ' ones none. The value cells use one decimal in linear mode and whole
                        ' numbers in dB.
                        s(0) = CStr(IIf(te.FrequencyValue < 10, String.Format("{0:f1}", te.FrequencyValue), String.Format("{0:f0}", te.FrequencyValue)))
                        s(2) = CStr(IIf(linear, String.Format("{0:f1}", te.DPTEEmissionsToPlot), String.Format("{0:f0}", te.DPTEEmissionsToPlot)))
                        s(3) = CStr(IIf(linear, String.Format("{0:f1}", te.NFToPlot), String.Format("{0:f0}", te.NFToPlot)))
                        s(4) = CStr(IIf(linear, String.Format("{0:f1}", te.SNRToPlot), String.Format("{0:f0}", te.SNRToPlot)))
                        s(5) = outcome
                    End If

                    ' DataRowCollection.Add copies the array's values into a new row, so reusing s
                    ' for the next frequency does not change rows already added.
                    Table.Rows.Add(s)

                    editor.EditValue += line + vbNewLine

                End If

            Next

        Else 'DP
            s = {"", "", "", "", "", "", ""}

            Table.Columns.Add("Result")

            gridcols(0).Caption = "F2"
            gridcols(1).Caption = "L1"
            gridcols(2).Caption = "L2"
            gridcols(3).Caption = "DP"
            gridcols(4).Caption = "NF"
            gridcols(5).Caption = "SNR"
            gridcols(6).Caption = My.Resources.Resources.Result
            gridcols(6).Visible = True

            If (linear) Then
                Dim s1 As String = "{0,4}{1,4}{2,4}{3,7}{4,7}{5,7}"
                editor.EditValue += vbNewLine + String.Format(s1, "  F2", "  L1", "  L2", "   DP", "   NF", "  SNR") + vbNewLine + vbNewLine
            Else
                editor.EditValue += vbNewLine + "  F2  L1  L2   DP   NF   SNR " + vbNewLine + vbNewLine
            End If


            Dim p1 As Single
            Dim p2 As Single
            Dim s2 As String
            Dim outcome As String


            For Each f As Frequency In t.Frequencies
                Dim dpf As DPTestFrequency = TryCast(f, DPTestFrequency)

                If (dpf Is Nothing) Then
                    s2 = String.Format("Invalid frequency {0}", f.FrequencyValue)
                    Table.Rows.Add(String.Format("{0:f1}", f.FrequencyValue), My.Resources.Resources.AnError)
                Else
                    outcome = GetLocalizedOutcome(dpf)

                    If (linear) Then
                        ' p1 and p2 are set only in linear mode, and only the linear text layouts
                        ' below read them.
                        p1 = CSng(dpf.P1 / 256)
                        p2 = CSng(dpf.P2 / 256)
                    End If


                    ' The grid's F2 cell is padded to width 4 with one decimal, so 2 becomes "
                    ' 2.0".
                    s(0) = String.Format("{0,4:f1}", dpf.FrequencyValue)
                    s(1) = CStr(IIf(linear, String.Format("{0:f0}", dpf.P1 / 256), String.Format("{0:f0}", dpf.P1)))
                    s(2) = CStr(IIf(linear, String.Format("{0:f0}", dpf.P2 / 256), String.Format("{0:f0}", dpf.P2)))

                    s(3) = CStr(IIf(linear, String.Format("{0:f1}", dpf.DPTEEmissionsToPlot), String.Format("{0:f0}", dpf.DPTEEmissionsToPlot)))
                    s(4) = CStr(IIf(linear, String.Format("{0:f1}", dpf.NFToPlot), String.Format("{0:f0}", dpf.NFToPlot)))
                    ' Unlike the emissions and noise cells, the SNR cell switches source with the
                    ' mode: SNRToPlot when linear, raw SNR in dB.
                    s(5) = CStr(IIf(linear, String.Format("{0:f1}", dpf.SNRToPlot), String.Format("{0:f0}", dpf.SNR)))
                    s(6) = outcome


                    ' Only the dB, below-10 unmeasured case replaces grid cells 1 to 4 with
                    ' dashes. The other unmeasured cases keep their numeric cells and dash only
                    ' the text line.
                    If (Not linear And (dpf.FrequencyValue < 10)) Then
                        If (dpf.PercentBlockAccept <= 0) Then
                            s2 = String.Format("{0,4:f1}  -------------------------", dpf.FrequencyValue)

                            For j = 1 To 4
                                s(j) = "--"
                            Next
                        Else
                            s2 = String.Format("{0,4:f1}{1,4}{2,4}{3,5}{4,5}{5,5}{6,4}", dpf.FrequencyValue, dpf.P1, dpf.P2, dpf.DPTEEmissionsToPlot, dpf.NFToPlot, dpf.SNR, outcome)
                        End If

                    ElseIf (Not linear) Then

                        If (dpf.PercentBlockAccept <= 0) Then
                            s2 = String.Format("{0,4:f1}  -------------------------", dpf.FrequencyValue)
                        Else
                            s2 = String.Format("{0,4:f0}{1,4}{2,4}{3,5}{4,5}{5,5}{6,4}", dpf.FrequencyValue, dpf.P1, dpf.P2, dpf.DPTEEmissionsToPlot, dpf.NFToPlot, dpf.SNR, outcome)
                        End If

                    ElseIf (linear And (dpf.FrequencyValue < 10)) Then
                        If (dpf.PercentBlockAccept <= 0) Then
                            s2 = String.Format("{0,4:f1}  -------------------------------", dpf.FrequencyValue)
                        Else
                            s2 = String.Format("{0,4:f1}{1,4:f0}{2,4:f0}{3,7:f1}{4,7:f1}{5,7:f1}{6,4}", dpf.FrequencyValue, p1, p2, dpf.DPTEEmissionsToPlot, dpf.NFToPlot, dpf.SNRToPlot, outcome)
                        End If

                    ElseIf (linear) Then
                        If (dpf.PercentBlockAccept <= 0) Then
                            s2 = String.Format("{0,4:f1}  -------------------------------", dpf.FrequencyValue)
                        Else
                            s2 = String.Format("{0,4:f0}{1,4:f0}{2,4:f0}{3,7:f1}{4,7:f1}{5,7:f1}{6,4}", dpf.FrequencyValue, p1, p2, dpf.DPTEEmissionsToPlot, dpf.NFToPlot, dpf.SNRToPlot, outcome)
                        End If
                    End If

                    Table.Rows.Add(s)

                    editor.EditValue += s2 + vbNewLine
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hides the three BT norm band series and detaches their data, so bands from an earlier DP
    ''' test are not drawn for the current one.
    ''' </summary>
    Private Sub HideBTNorms()
        ChartDPTE.Series("BTHigh").Visible = False
        ChartDPTE.Series("BTMed").Visible = False
        ChartDPTE.Series("BTLow").Visible = False

        ChartDPTE.Series("BTHigh").DataSource = Nothing
        ChartDPTE.Series("BTMed").DataSource = Nothing
        ChartDPTE.Series("BTLow").DataSource = Nothing
    End Sub

    Public Shared Sub SetMinEmissionsPassLine(t As Test, diag As XYDiagram, ShowInLegend As Boolean)
        diag.AxisY.ConstantLines(0).Visible = False
        diag.AxisY.ConstantLines(0).ShowInLegend = False

        diag.AxisY.ConstantLines(1).Visible = False
        diag.AxisY.ConstantLines(1).ShowInLegend = False

        If ((t.Flags And 2) <> 0) Then
            If (t.TestType < 0) Then
                If (t.MinPassSetting = -5) Then
                    diag.AxisY.ConstantLines(0).Visible = True
                    diag.AxisY.ConstantLines(0).ShowInLegend = ShowInLegend
                ElseIf (t.MinPassSetting = -10) Then
                    diag.AxisY.ConstantLines(1).Visible = True
                    diag.AxisY.ConstantLines(1).ShowInLegend = ShowInLegend
                End If
            Else
                If (t.MinPassSetting = 0) Then
                    diag.AxisY.ConstantLines(0).Visible = True
                    diag.AxisY.ConstantLines(0).ShowInLegend = ShowInLegend
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every constant line on the axis and adds a single green line at PassSNR, drawn
    ''' behind the series. A diagram passed here therefore no longer meets SetMinEmissionsPassLine's
    ''' need for two lines.
    ''' </summary>
    Public Shared Sub SetPassSNRLine(t As Test, diag As XYDiagram, ShowInLegend As Boolean)
        Dim ConstantLine As ConstantLine

        diag.AxisY.ConstantLines.Clear()
        ConstantLine = New ConstantLine
        ConstantLine.AxisValue = t.PassSNR
        ConstantLine.Visible = True
        ConstantLine.ShowInLegend = ShowInLegend
        ConstantLine.LegendText = My.Resources.Resources.PassSNR
        ConstantLine.ShowBehind = True
        ConstantLine.Color = Color.Green

        diag.AxisY.ConstantLines.Add(ConstantLine)
    End Sub

    Private Sub ShowFrequencyGraphs(ByRef t As Test)
        Dim lDiagram As XYDiagram
        ' DisableColours is fixed at False, so the standard Blue and Red are always used.
        Dim DisableColours As Boolean = False

        Dim blue As Color
        Dim red As Color

        If (DisableColours) Then
            blue = IA_SNRGraphTag.IA_BLUE
            red = IA_SNRGraphTag.IA_RED
        Else
            blue = Color.Blue
            red = Color.Red
        End If


        ' Returning here leaves both charts bound to whatever data they showed before.
        If (t.Frequencies.Count = 0) Then
            Exit Sub
        End If

        t.SortByFrequency()
        t.SetValuesToDisplay()

        ChartDPTE.DataSource = t.Frequencies
        ChartSNR.DataSource = t.Frequencies

        ChartDPTE.Titles(0).Text = IIf(t.TestType < 0, My.Resources.Resources.TEOAETransientDashEvokedOtoacousticEmissionTestReport, My.Resources.Resources.DPOAEDistortionDashProductOtoacousticEmissionTestReport)
        ChartSNR.Titles(0).Text = My.Resources.Resources.SignaltoNoiseRatio

        ChartSNR.SmallChartText.Text = My.Resources.Resources.IncreaseChartSize
        ChartDPTE.SmallChartText.Text = My.Resources.Resources.IncreaseChartSize

        Dim s As Series

        s = ChartDPTE.Series("DPTE")
        s.ArgumentDataMember = "FrequencyValue"
        s.ValueDataMembers.AddRange(New String() {"DPTEEmissionsToPlot"})

        s = ChartDPTE.Series("NF")
        s.ArgumentDataMember = "FrequencyValue"
        s.ValueDataMembers.AddRange(New String() {"NFToPlot"})

        s = ChartDPTE.Series("SNR")
        s.ArgumentDataMember = "FrequencyValue"
        ' The SNR series on the emissions chart plots the clipped SNR values, whereas ChartSNR
        ' also plots the unclipped values.
        s.ValueDataMembers.AddRange(New String() {"ClippedSNRToPlot"})


        lDiagram = ChartDPTE.Diagram
        SetMinEmissionsPassLine(t, lDiagram, True)

        ' The SNR pass line goes on ChartSNR's own diagram, which keeps it apart from the two
        ' constant lines that the emissions diagram needs.
        SetPassSNRLine(t, ChartSNR.Diagram, True)


        s = ChartSNR.Series("SNR")
        s.ArgumentDataMember = "FrequencyValue"
        s.ValueDataMembers.AddRange(New String() {"SNRToPlot"})

        s = ChartSNR.Series("SNR_CLIPPED")

        s.ArgumentDataMember = "FrequencyValue"
        s.ValueDataMembers.AddRange(New String() {"ClippedSNRToPlot"})

        Dim te As DPTest = Nothing

        ' Norm bands apply only to DP tests. A TE test, or a test object that is not a DPTest,
        ' falls through to HideBTNorms.
        If (t.TestType >= 0) Then

            te = TryCast(t, DPTest)

        End If

        If (te Is Nothing) Then
            HideBTNorms()

        Else
            Dim lBTList As BindingList(Of DPTestFrequency) = New BindingList(Of DPTestFrequency)()
            ' ComputeBTValues fills lBTList from the test's frequencies. An empty result hides the
            ' bands instead of binding empty series.
            ComputeBTValues(t.Frequencies, lBTList)

            If (lBTList.Count > 0) Then
                Dim lBT_Series As Series
                lBT_Series = ChartDPTE.Series("BTHigh")
                lBT_Series.DataSource = lBTList
                lBT_Series.Visible = True
                lBT_Series.ArgumentDataMember = "FrequencyValue"
                ' Each band is a range series with two values: High covers the 95th to 90th
                ' percentile, Med the 90th to 10th, and Low the 10th to 5th.
                lBT_Series.ValueDataMembers.AddRange(New String() {"BTNPercentile95", "BTNPercentile90"})

                lBT_Series = ChartDPTE.Series("BTMed")
                lBT_Series.DataSource = lBTList
                ' Med and Low take their visibility from High's legend check state, so all three
                ' bands appear or disappear together.
                lBT_Series.Visible = ChartDPTE.Series("BTHigh").CheckedInLegend
                lBT_Series.ArgumentDataMember = "FrequencyValue"
                lBT_Series.ValueDataMembers.AddRange(New String() {"BTNPercentile90", "BTNPercentile10"})

                lBT_Series = ChartDPTE.Series("BTLow")
                lBT_Series.DataSource = lBTList
                lBT_Series.Visible = ChartDPTE.Series("BTHigh").CheckedInLegend
                lBT_Series.ArgumentDataMember = "FrequencyValue"
                lBT_Series.ValueDataMembers.AddRange(New String() {"BTNPercentile10", "BTNPercentile5"})
            Else
                HideBTNorms()
            End If
        End If

        ' The DPTE series view is treated as a PointSeriesView so its marker can be styled. The
        ' right ear gets red circles and the left ear blue crosses, and any other Ear value leaves
        ' the existing styling unchanged.
        Dim v As PointSeriesView = ChartDPTE.Series("DPTE").View

        If (t.Ear = "R"c) Then
            ChartDPTE.Series("DPTE").View.Color = red

            v.PointMarkerOptions.Kind = MarkerKind.Circle
            Dim style As Marker = v.PointMarkerOptions
            style.Color = red
            style.BorderColor = red

        ElseIf (t.Ear = "L"c) Then
            ChartDPTE.Series("DPTE").View.Color = blue

            v.PointMarkerOptions.Kind = MarkerKind.Cross

            Dim style As Marker = v.PointMarkerOptions
            style.Color = blue
            style.BorderColor = blue
        End If
    End Sub


End Class
