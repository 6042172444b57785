' Draws the selected IR function's waveform on a step-line chart, highlights the pulse under the
' mouse, and converts between the IR file and Crestron .ir drivers in both directions. The grid
' handlers read IRFunction objects from column 6 of gridFunctions, so that cell must hold the
' function object. Import loads a CrestronIRDriver, expands each of its functions into Pronto
' codes, appends them to IRFile.IRFunctions and then refreshes the list. Export builds a new
' driver from IRFile's header fields and raw codes and writes it to a chosen file. Both import and
' export replace the shared _crestronDriver field.
Imports System.IO
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel
Imports IxdeNex
Imports Newtonsoft.Json

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Chart Functions"

    ''' <summary>
    ''' Needs exactly one selected row; otherwise the chart is emptied and disabled so no wave from
    ''' an earlier selection remains.
    ''' </summary>
    Public Sub RedrawWaveform()

        If gridFunctions.SelectedRows.Count <> 1 Then
            chartWave.Series.Clear()
            chartWave.Enabled = False
            Exit Sub
        End If


        chartWave.Enabled = True
        Dim func As IRFunction = gridFunctions.SelectedRows(0).Cells(6).Value

        chartWave.Series.Clear()

        ' Strings of 20 characters or fewer draw nothing and leave the chart empty.
        If func.Get_STR.Length > 20 Then

            Dim newSeries As New Series("ir")
            newSeries.ChartType = SeriesChartType.StepLine
            chartWave.ChartAreas(0).BackColor = Color.Black
            Dim waveData As String = func.Get_STR.Substring(20) 'jump past the preamble and repeater 

            ' Each four-character token is a level (00 or 01) followed by a two-digit hex duration
            ' in 25 µs units; text between tokens is skipped.
            Dim matchColl As MatchCollection = Regex.Matches(waveData, "(00|01)([0-F]{2})")
            Dim lastIndex As Integer = 0

            For Each match As Match In matchColl
                If match.Groups.Count > 2 Then
                    ' The 0.5 shift centres the trace on zero: 00 plots at -0.5 and 01 at +0.5.
                    Dim level As Double = Double.Parse(match.Groups(1).Value) - 0.5
                    ' Each point sits at the running start time and the step line holds its level
                    ' until the next point, so 0128 then 0014 gives a high step at 0 lasting 40 ×
                    ' 25 = 1000 µs, then a low step starting at 1000.
                    Dim index = newSeries.Points.AddXY(lastIndex, level)
                    Dim duration As Integer = Integer.Parse(match.Groups(2).Value, Globalization.NumberStyles.HexNumber)
                    newSeries.Points(index).ToolTip = duration * 25 & " uS"
                    lastIndex += duration * 25
                End If
            Next

            chartWave.Series.Add(newSeries)


        End If
    End Sub

    Private Sub btnZoomIn_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' On every move, resets all points to the lime style, then marks one point red: the last point
    ''' left of the cursor, or the point the hit test lands on directly.
    ''' </summary>
    Private Sub chartWave_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartWave.MouseMove

        If chartWave.Series.Count = 0 Then Exit Sub
        Dim result As HitTestResult = chartWave.HitTest(e.X, e.Y, True)
        Dim xVal As Double = chartWave.ChartAreas(0).AxisX.PixelPositionToValue(e.X)
        ' If no point lies left of the cursor and none is hit, the red style goes to this detached
        ' point and nothing visible changes.
        Dim priorPoint As New DataPoint


        For Each dp As DataPoint In chartWave.Series(0).Points

            dp.BackSecondaryColor = Drawing.Color.Black
            dp.BackHatchStyle = ChartHatchStyle.None
            dp.Color = Drawing.Color.Lime
            dp.BorderColor = Drawing.Color.Lime
            dp.BorderWidth = 1
            dp.MarkerSize = 4
            dp.MarkerColor = Drawing.Color.Lime
            dp.MarkerBorderColor = Drawing.Color.GreenYellow
            dp.MarkerStyle = MarkerStyle.Circle

            If dp.XValue < xVal Then
                priorPoint = dp
            End If


        Next

        If result.ChartElementType = ChartElementType.DataPoint Then
            priorPoint = chartWave.Series(0).Points(result.PointIndex)
        End If

        If priorPoint IsNot Nothing Then

            priorPoint.BackSecondaryColor = Drawing.Color.Red
            priorPoint.BackHatchStyle = ChartHatchStyle.ZigZag
            priorPoint.MarkerBorderColor = Drawing.Color.Red
            priorPoint.MarkerBorderWidth = 2
        End If

    End Sub

    Private Sub chartWave_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles chartWave.MouseDoubleClick
        ' Double-clicking undoes any X-axis zoom so the whole waveform shows again.
        chartWave.ChartAreas(0).AxisX.ScaleView.ZoomReset()

    End Sub
#End Region


#Region "Menu Functions"

#Region "Compare"

    ''' <summary>
    ''' Runs only with exactly two rows selected; left and right follow the grid's SelectedRows
    ''' order.
    ''' </summary>
    Private Sub mnuCompare_Click(sender As Object, e As EventArgs) Handles mnuCompare.Click

        If gridFunctions.SelectedRows.Count <> 2 Then

            Exit Sub
        End If

        Dim frmCompare As New frmCompare

        frmCompare.IRFunctions = IRFile.IRFunctions
        frmCompare.IRLeft = gridFunctions.SelectedRows(0).Cells(6).Value
        frmCompare.IRRight = gridFunctions.SelectedRows(1).Cells(6).Value
        frmCompare.UpdateSelection()

        frmCompare.ShowDialog(Me)


    End Sub

#End Region

#Region "Import Crestron Driver"

    Private Sub mnuImportCrestron_Click(sender As Object, e As EventArgs) Handles mnuImportCrestron.Click
        Dim myStream As Stream = Nothing
        Dim importDialog As New OpenFileDialog

        importDialog.Filter = "IR files (*.ir)|*.ir"

        If importDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            myStream = importDialog.OpenFile()

            If (myStream IsNot Nothing) Then
                ' A fresh driver replaces any earlier one in _crestronDriver before it loads from
                ' the opened stream.
                _crestronDriver = New CrestronIRDriver
                _crestronDriver.LoadDriver(importDialog.FileName, myStream)

                For Each func As CrestronIRFunction In _crestronDriver.Functions
                    ' One Crestron function can yield several Pronto codes, and each becomes its
                    ' own IRFunction with the same FunctionID, so repeated names are expected.
                    Dim strFunc As List(Of String) = func.ExportProntoCodes
                    For Each str As String In strFunc
                        Dim newFunc As New IRFunction
                        newFunc.FunctionID = func.Name
                        ' A code that Set_RAW rejects is logged but still added.
                        If Not newFunc.Set_RAW(str.Trim) Then
                            CommonCode.WriteToLog("Import Crestron Function Failed. CCF Code: " & str, True)
                        End If
                        Me.IRFile.IRFunctions.Add(newFunc)
                        Me.IRFile.Saved = False
                    Next

                Next


                UpdateFunctionList()
            End If
        End If



    End Sub

#End Region

#Region "Export to Crestron Driver"

    Private Sub mnuSaveAsCrestron_Click(sender As Object, e As EventArgs) Handles mnuSaveAsCrestron.Click

        ' Loops until both DeviceID and Manufacturer are non-empty, opening the details after each
        ' prompt; Cancel abandons the save.
        While IRFile.DeviceID = "" Or IRFile.Manufacturer = ""

            If MsgBox("Before saving, you must enter a Device ID into the IR File Details.", MsgBoxStyle.OkCancel, "Enter File Details") = MsgBoxResult.Cancel Then
                Return
            Else
                btnMoreDetails_Click(Nothing, Nothing)
            End If
        End While

        Dim saveDialog As New SaveFileDialog
        saveDialog.Filter = "IR files (*.ir)|*.ir"

        If saveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _crestronDriver = New CrestronIRDriver
            _crestronDriver.DriverHeader.Date = Now
            _crestronDriver.DriverHeader.DeviceModel = IRFile.DeviceModel
            ' The delay and repeat minimum in the header are fixed values, not read from IRFile.
            _crestronDriver.DriverHeader.FunctionDelay = 500
            _crestronDriver.DriverHeader.Manufacturer = IRFile.Manufacturer
            _crestronDriver.DriverHeader.RemoteModel = IRFile.RemoteModel
            _crestronDriver.DriverHeader.MinRepeats = 3
            _crestronDriver.DriverHeader.Type = "IR"
            _crestronDriver.DriverHeader.Category = IRFile.DeviceFamily
            _crestronDriver.DriverHeader.Comments = IRFile.Description
            ' Crestron function IDs run 0, 1, 2… in IRFunctions order.
            Dim nextFuncID As Integer = 0

            For Each irFunc As IRFunction In Me.IRFile.IRFunctions

                Dim newFunction As New CrestronIRFunction(irFunc.FunctionID, nextFuncID)
                Dim newCode As New CrestronIRFunctionCode

                ' Treats GetCarrierFreq as kHz and stores 4,000,000 divided by the carrier in Hz,
                ' for example 40 gives 4000000 / 40000 = 100.
                newCode.Frequency = 4000000 / (CDbl(irFunc.GetCarrierFreq) * 1000)
                newCode.MinRepeats = irFunc.MinRepeats

                Dim cleanCCF As String = irFunc.Get_RAW.Trim

                Dim splitString = cleanCCF.Split(" "c)

                ' In the raw Pronto words, index 2 counts one-time burst pairs and index 3 counts
                ' repeat pairs, with two words per pair and data starting at index 4. For 0000
                ' 006D 0002 0001 plus six words, the preamble is words 4–7 and the repeat is words
                ' 8–9. Words must be separated by single spaces, and a code shorter than its
                ' counts claim throws here.
                Dim preAmbleLen As Integer = Convert.ToInt32(splitString(2), 16) * 2

                Dim preAmble As String() = (From i In Enumerable.Range(4, preAmbleLen) Select j = splitString(i)).ToArray
                newCode.SetOneTimeData(String.Join(" ", preAmble))


                Dim repeatLen As Integer = Convert.ToInt32(splitString(3), 16) * 2
                Dim repeater As String() = (From i In Enumerable.Range(4 + preAmbleLen, repeatLen) Select splitString(i)).ToArray
                newCode.SetRepeatData(String.Join(" ", repeater))

                newFunction.Codes = New List(Of CrestronIRFunctionCode)
                newFunction.Codes.Add(newCode)

                _crestronDriver.Functions.Add(newFunction)
                nextFuncID += 1
            Next

            Dim f As Stream

            Try
                ' FileMode.Create overwrites an existing file. If opening fails, the built driver
                ' stays in _crestronDriver and nothing is written.
                f = File.Open(saveDialog.FileName, FileMode.Create, FileAccess.Write)
            Catch ex As Exception
                MsgBox("The file could not be saved. Please ensure it is not being used by another program on your computer.")
                Exit Sub
            End Try

            _crestronDriver.DriverPath = saveDialog.FileName


            If f IsNot Nothing Then
                _crestronDriver.SaveDriver(f)
            End If

            If MsgBox("Crestron IR file has been created. Do you want to open it now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start(saveDialog.FileName)
            End If

        End If

    End Sub

#End Region

#Region "DEBUG"

    ''' <summary>
    ''' Shows two header lengths for the first selected row; any error, such as having no selection,
    ''' is ignored.
    ''' </summary>
    Private Sub ViewHeaderRepeaterDataToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim func As IRFunction = gridFunctions.SelectedRows(0).Cells(6).Value
            MsgBox(func.GetHeaderLength & ", " & func.IRData.Header.Length)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

    Public Delegate Sub IncomingCFLinkDelegate(Address As String, CFLinkID As Integer, Command As String, Model As String, CommandName As String, Data As String)
    Public Delegate Sub IncomingMsgDelegate(MsgTitle As String, Msg As String)
    Public Delegate Sub Invoker()
    Public Delegate Sub LogDelegate(msg As String, useCurrentTime As Boolean)
    Public Delegate Sub LogUpdateInvoker(msg As String)
    Public Delegate Sub OutgoingCFLinkDelegate(Address As String, msg As String)
    Public Delegate Sub StatusUpdateInvoker(status As Boolean)
End Class
