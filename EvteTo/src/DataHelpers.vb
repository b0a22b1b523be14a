' Smooths point lists and derives power and torque columns, working in place on DataTable rows.
' RoundPoints and TrimTable are module-level helpers: one smooths a list of points and writes the
' results into table rows, the other removes or fills the newest row of a table. The Calculator
' class holds a MeasurementProfile plus running state. BuildPowerTable and BuildTorqueTable share
' one pipeline: ResetColumns, a thinning and threshold-stepping pass, AverageColumn smoothing,
' CalcSlope, then power and torque formulas. UpdateCurves adds one point per new table row through
' sGasSpeed and re-smooths both curve lists with RoundPoints, so ResetCurves has to run before an
' instance is reused on a new table.
Imports Microsoft.VisualBasic.CompilerServices

Friend Module DataHelpers

    ''' <summary>
    ''' Created with Nothing, so its constructor gives it a profile loaded from file. Changes made
    ''' to another Calculator's Setup, such as BuildTorqueTable writing SampleCount, do not reach
    ''' this instance.
    ''' </summary>
    Friend SharedCalculator As New Calculator(Nothing)

    ''' <summary>
    ''' Performs an moving avergage on the data and the number of time you defined
    ''' </summary>
    ''' <param name="Data">List of points to be smooth</param>
    ''' <param name="NumberOfTimes">Number of time to smooth</param>
    ''' <param name="NumOfDecimal">Number of decimal to round to</param>
    ''' <param name="dt">Table to add the values to</param>
    ''' <param name="YColumn">Column name to add the y value</param>
    ''' <returns>New smoothed list</returns>
    Public Function RoundPoints(ByVal Data As System.Collections.Generic.List(Of Drawing.PointF), ByVal NumberOfTimes As Integer, ByVal NumOfDecimal As Integer, ByVal dt As DataTable, ByVal YColumn As String) As List(Of Drawing.PointF)
        ' Data's points are copied into a new list and never modified, so the caller's list keeps
        ' its raw values; UpdateCurves relies on this to re-smooth from the raw points on every
        ' call.
        Dim _results As New List(Of Drawing.PointF)
        ' Two or fewer points are only rounded, because smoothing reads a neighbour on each side;
        ' an empty list returns empty. dt must have at least Data.Count rows, since point i is
        ' written to row i.
        If Data.Count <= 2 Then
            For i As Integer = 0 To Data.Count - 1
                _results.Add(New Drawing.PointF(Math.Round(Data(i).X, 0), Math.Round(Data(i).Y, NumOfDecimal)))
                dt.Rows(i).Item(StringTable.egs(-1388915114)) = Math.Round(Data(i).X, 0)
                dt.Rows(i).Item(YColumn) = Math.Round(Data(i).Y, NumOfDecimal)
            Next
            Return _results
        End If

        Dim _newPList As New List(Of Drawing.PointF)

        _results.AddRange(Data)
        ' Each pass reads the previous pass's values and builds a separate list, so averages never
        ' mix values from the same pass. Example with Y = 3, 6, 9, 12 and one pass: 3 stays, index
        ' 1 becomes (6+9)/2 = 7.5, index 2 becomes (6+9+12)/3 = 9, index 3 becomes (9+12)/2 =
        ' 10.5. With NumberOfTimes of 0 or less no pass runs, the unrounded copy is returned and
        ' dt is untouched.
        For x As Integer = 0 To NumberOfTimes - 1
            For i As Integer = 0 To _results.Count - 1
                Dim _P As Drawing.PointF
                ' The first point is never averaged, and the second averages only itself and the
                ' next point, not the first. X is carried through unchanged.
                If i = 0 Then
                    _P = New Drawing.PointF(_results(i).X, _results(i).Y)
                ElseIf i = 1 Then
                    _P = New Drawing.PointF(_results(i).X, (_results(i).Y + _results(i + 1).Y) / 2)
                ElseIf i = (Data.Count - 1) Then
                    _P = New Drawing.PointF(_results(i).X, (_results(i - 1).Y + _results(i).Y) / 2)
                Else
                    _P = New Drawing.PointF(_results(i).X, (_results(i - 1).Y + _results(i).Y + _results(i + 1).Y) / 3)
                End If

                ' Rounding and the table writes happen only on the final pass, so intermediate
                ' passes keep full precision.
                If x = NumberOfTimes - 1 Then

                    _P.X = Math.Round(_P.X, 0)
                    _P.Y = Math.Round(_P.Y, NumOfDecimal)
                    dt.Rows(i).Item(StringTable.egs(-1388915114)) = Math.Round(_P.X, 0)
                    dt.Rows(i).Item(YColumn) = Math.Round(_P.Y, NumOfDecimal)
                End If
                _newPList.Add(_P)
            Next
            ' The finished pass becomes the input of the next one.
            _results.Clear()
            _results.AddRange(_newPList)
            _newPList.Clear()
        Next

        Return _results
    End Function


    ''' <summary>
    ''' Checks the newest row of dt against the one before it and either removes it or fills its two
    ''' output columns. md1 and hp1 are in/out: -1 in either means no value was supplied, and on
    ''' return they hold the values the row ended up with, or the measured values of a removed row.
    ''' dt needs at least one row, since every step indexes the last one.
    ''' </summary>
    Public Sub TrimTable(ByRef dt As System.Data.DataTable, ByRef md1 As Double, ByRef hp1 As Double)
        Dim prevmaxdepth As Double = 0
        Dim maxDepth As Double = 0
        Dim nextIndex As Integer
        ' nextIndex is the newest row; every later write targets it.
        nextIndex = dt.Rows.Count - 1

        'If the user enter the md and hp 
        If md1 <> -1 AndAlso hp1 <> -1 Then
            ' Supplied values are stored in the newest row's two entry columns before any check,
            ' so the averaging step further down finds them.
            dt.Rows(dt.Rows.Count - 1).Item(StringTable.egs(-1389019154)) = md1
            dt.Rows(dt.Rows.Count - 1).Item(StringTable.egs(-1389019248)) = hp1
        End If

        'If there is only 1 row in db
        If dt.Rows.Count = 1 Then
            maxDepth = 0
            maxDepth = Convert.ToDouble(dt.Rows(0).Item(StringTable.egs(-1389019139)).ToString)
            md1 = maxDepth
            hp1 = Convert.ToDouble(dt.Rows(0).Item(StringTable.egs(-1388879552)))
            ' A lone row whose measured value is within 100 of zero is dropped. Example: a reading
            ' of 60 removes the row, while 150 keeps it and goes on to fill the output columns.
            If Math.Abs(maxDepth) < 100 Then
                dt.Rows.RemoveAt(0)
                Exit Sub
            End If
        ElseIf dt.Rows.Count > 1 Then
            'If there is 2 row or More

            maxDepth = 0
            ' With two or more rows the newest reading is compared with the previous one. Example:
            ' 1000 then 1080 differ by 80, so the newest row is removed; 1000 then 1120 differ by
            ' 120 and it stays.
            prevmaxdepth = Convert.ToDouble(dt.Rows(nextIndex - 1).Item(StringTable.egs(-1389019139)).ToString)
            maxDepth = Convert.ToDouble(dt.Rows(nextIndex).Item(StringTable.egs(-1389019139)).ToString)
            ' md1 and hp1 take the raw cell values here, before the row may be removed.
            md1 = dt.Rows(nextIndex).Item(StringTable.egs(-1389019139))
            hp1 = dt.Rows(nextIndex).Item(StringTable.egs(-1388879552))
            'If the current point is less than 100 from the previous one, we remove it from the list
            If Math.Abs(maxDepth - prevmaxdepth) < 100 Then
                dt.Rows.RemoveAt(nextIndex)
                Exit Sub
            End If
        End If

        'If the user enter the md1 and hp they just want to use these values
        If Not IsDBNull(dt.Rows(nextIndex).Item(StringTable.egs(-1389019154))) AndAlso Not IsDBNull(dt.Rows(nextIndex).Item(StringTable.egs(-1389019248))) Then

            ' With both entry columns set, each output is the mean of the entered and measured
            ' value, and the first is rounded to a whole number using Math.Round's default
            ' round-half-to-even. Example: entered 1200 and measured 1000 give 1100; 1201 and 1000
            ' give 1100.5, stored as 1100.
            dt.Rows(nextIndex).Item(StringTable.egs(-1388915114)) = Math.Round(CDbl((dt.Rows(nextIndex).Item(StringTable.egs(-1389019154)) + Convert.ToDouble(dt.Rows(nextIndex).Item(StringTable.egs(-1389019139)))) / 2.0))
            dt.Rows(nextIndex).Item(StringTable.egs(-1389019210)) = (dt.Rows(nextIndex).Item(StringTable.egs(-1389019248)) + Convert.ToDouble(dt.Rows(nextIndex).Item(StringTable.egs(-1388879552)))) / 2.0
            md1 = dt.Rows(nextIndex).Item(StringTable.egs(-1388915114))
            hp1 = dt.Rows(nextIndex).Item(StringTable.egs(-1389019210))
            Exit Sub
        End If
        ' Without entered values the measured values are copied into the output columns unchanged.
        dt.Rows(nextIndex).Item(StringTable.egs(-1388915114)) = dt.Rows(nextIndex).Item(StringTable.egs(-1389019139))
        dt.Rows(nextIndex).Item(StringTable.egs(-1389019210)) = dt.Rows(nextIndex).Item(StringTable.egs(-1388879552))

    End Sub

#Region "SmoothList"
    ''' <summary>
    ''' Typed wrapper over CollectionBase's inner list holding MeasurementProfile items by index;
    ''' each method forwards to the matching IList call on List.
    ''' </summary>
    Friend NotInheritable Class SetupCollection
        Inherits System.Collections.CollectionBase

        Public Function GetSetup(ByVal index As Integer) As ScanUtilities.MeasurementProfile
            ' CType raises InvalidCastException if the stored element is not a MeasurementProfile.
            Return CType(List(index), ScanUtilities.MeasurementProfile)
        End Function

        Public Sub SetSetup(ByVal index As Integer, ByVal Value As ScanUtilities.MeasurementProfile)
            List(index) = Value
        End Sub

        Public Function AddSetup(ByVal value As ScanUtilities.MeasurementProfile) As Integer
            ' Returns the index at which the item was added.
            Return (List.Add(value))
        End Function

        Public Function IndexOfSetup(ByVal value As ScanUtilities.MeasurementProfile) As Integer
            Return (List.IndexOf(value))
        End Function

        Public Sub InsertSetup(ByVal index As Integer, ByVal value As ScanUtilities.MeasurementProfile)
            List.Insert(index, value)
        End Sub

        Public Sub RemoveSetup(ByVal value As ScanUtilities.MeasurementProfile)
            List.Remove(value)
        End Sub

        Public Function ContainsSetup(ByVal value As ScanUtilities.MeasurementProfile) As Boolean
            Return (List.Contains(value))
        End Function
    End Class

    ''' <summary>
    ''' Holds a MeasurementProfile with the tuning values and running state used by the table
    ''' builders, the curve updates and the segment search. GetChangeRate's previous sample, the
    ''' curve lists and the moving-average buffers persist between calls, so calls on one instance
    ''' affect each other's results.
    ''' </summary>
    Friend NotInheritable Class Calculator

        ''' <summary>
        ''' Read by nearly every calculation; BuildTorqueTable writes its SampleCount, which changes
        ''' what GetSelectedLevel returns on later calls.
        ''' </summary>
        Public Setup As ScanUtilities.MeasurementProfile
        Public Segments As New ItemCollection
        ''' <summary>
        ''' Declared with upper bound 50, so each buffer has 51 slots and MovingAverageA and
        ''' MovingAverageB accept periods up to 51.
        ''' </summary>
        Private MovingAverageBufferA(50) As Double
        Private MovingAverageIndexA As Integer
        Private MovingAverageBufferB(50) As Double
        Private MovingAverageIndexB As Integer
        ''' <summary>
        ''' 0.7456999
        ''' </summary>
        Private _KWToHP As Double = 0.7456999
        ''' <summary>
        ''' 1.35582
        ''' </summary>
        Private _PoundsToNewton As Double = 1.35582
        ''' <summary>
        ''' 10
        ''' </summary>
        Public MinRunLength As Integer = 10
        ''' <summary>
        ''' ThresholdStep, BaseThreshold, MinValidSpeed and ItemsPerGroup steer the threshold and
        ''' thinning passes of both table builders; a ThresholdStep of 0 switches those passes from
        ''' stepping to direct column copies.
        ''' </summary>
        Public ThresholdStep As Integer = 40
        Public BaseThreshold As Integer = 2450
        ''' <summary>
        ''' In the threshold pass a gas value below this ends a run; the slope pass requires a value
        ''' above it.
        ''' </summary>
        Public MinValidSpeed As Integer = 80
        ''' <summary>
        ''' The builders thin rows when the gap between rows at indexes 9 and 10 implies more than
        ''' this many points per unit.
        ''' </summary>
        Public ItemsPerGroup As Integer = 18
        Public Label As String = StringTable.egs(-1388873980)
        Private SavedSpeed As Double = -1
        Private SavedInSpeed As Double = -1

        ''' <summary>
        ''' sGasSpeed appends one point per processed row; UpdateCurves compares the count with the
        ''' table's row count to decide whether a new row needs processing, and ResetCurves empties
        ''' both lists.
        ''' </summary>
        Private _Speeds As New List(Of Drawing.PointF)
        Private _InSpeeds As New List(Of Drawing.PointF)
        ''' <summary>
        ''' Multiplier in sGasSpeed's second curve value.
        ''' </summary>
        Private _NumPoints As Integer = 1313
        ''' <summary>
        ''' Previous value and position remembered by GetChangeRate; _TQ also becomes a segment's
        ''' Upper bound in BuildSegments. Both start at 0 and carry over between BuildSegments
        ''' calls.
        ''' </summary>
        Private _TRPM, _TQ As Double

        ''' <summary>
        ''' With no profile a new one is created and filled by LoadFromFile; otherwise the given
        ''' profile is used directly.
        ''' </summary>
        Public Sub New(ByVal profile As ScanUtilities.MeasurementProfile)
            If profile Is Nothing Then
                Setup = New ScanUtilities.MeasurementProfile
                Setup.LoadFromFile()
            Else
                Setup = profile
            End If
        End Sub

        ''' <summary>
        ''' Scans the first table of eq for rising runs and returns them as SampleRecord items in
        ''' Segments. A row takes part only when it is not the first and the value read into
        ''' CurrentValue lies in [LowValue, HighValue). Its ColumnName value is averaged with the
        ''' rows before and after it, and GetChangeRate gives the slope against the last row
        ''' examined. FirstPass True starts a new collection; False appends to the existing one.
        ''' </summary>
        Public Function BuildSegments(ByVal ColumnName As String, ByRef eq As DataSet, ByVal LowValue As Double, ByVal HighValue As Double, ByVal FirstPass As Boolean) As ItemCollection
            If FirstPass Then
                Segments = New ItemCollection
            End If
            ' Index counts rows from 1, so Rows(Index - 2) is the previous row and Rows(Index) the
            ' next one.
            Dim Index As Long
            Dim StartDate As Double
            Dim v As Double
            Dim Count As Integer
            For Each Row As DataRow In eq.Tables(0).Rows
                Index += 1

                Dim CurrentValue As Double = Row.Item(StringTable.egs(-1388879552))
                If Index > 1 Then
                    If CurrentValue >= LowValue AndAlso CurrentValue < HighValue Then

                        'We don't want the index at zero
                        Try
                            ' If the previous cell is DBNull, v keeps the average of the last row
                            ' that had one, or 0 at the start. When the last row is in range and
                            ' its previous cell is set, reading the next row throws and the Catch
                            ' ends the scan.
                            If Not IsDBNull(eq.Tables(0).Rows(Index - 2).Item(ColumnName)) Then
                                v = (CDbl(eq.Tables(0).Rows(Index - 2).Item(ColumnName)) +
                                           CDbl(Row.Item(ColumnName)) +
                                           CDbl(eq.Tables(0).Rows(Index).Item(ColumnName))) / 3
                            End If
                        Catch
                            Exit For
                        End Try
                        ' GetChangeRate stores v and CurrentValue as its new previous sample, so
                        ' rows outside the range are skipped without breaking the slope chain.
                        Dim Rate As Double = GetChangeRate(v, CurrentValue)
                        If Rate > 0 Then
                            ' StartDate records the position where the run of positive slopes
                            ' began.
                            If Count = 0 Then StartDate = CurrentValue
                            Count += 1
                        ElseIf Count > 10 Then

                            ' A run ends at the first non-positive slope, and with more than 10
                            ' positive steps it becomes a record. Example: 12 rising rows starting
                            ' at 500 and ending at a row with 620 give Lower 500 and Upper 620,
                            ' since GetChangeRate has just set _TQ to CurrentValue.
                            Dim Record As New SampleRecord
                            ' The label joins the record number (Segments.Count + 1), the start
                            ' position as a whole number and the run length between fixed strings.
                            Record.Label = StringTable.egs(-1388878712) & CStr(Segments.Count + 1) & StringTable.egs(-1389013666) & CLng(StartDate).ToString & StringTable.egs(-1389013689) & Count & StringTable.egs(-1388891509)
                            Record.Lower = StartDate
                            Record.Upper = Me._TQ
                            Segments.Add(Record)
                            Rate = 0
                            Count = 0
                            StartDate = 0
                        Else
                            ' Runs of 10 steps or fewer are discarded; a non-positive slope with
                            ' no run open also lands here.
                            Rate = 0
                            Count = 0
                            StartDate = 0
                        End If
                    End If
                End If
            Next
            Return Segments
        End Function

        ''' <summary>
        ''' Maps Setup.SampleCount 1 to 6 onto the profile's six levels, in the order
        ''' FindNearestGear checks them; any other count falls back to LowLimit, the same as 3.
        ''' </summary>
        Private Function GetSelectedLevel() As Double

            Select Case Me.Setup.SampleCount
                Case 1
                    Return Me.Setup.ZeroOffset
                Case 2
                    Return Me.Setup.SpanValue
                Case 3
                    Return Me.Setup.LowLimit
                Case 4
                    Return Me.Setup.HighLimit
                Case 5
                    Return Me.Setup.WarningLevel
                Case 6
                    Return Me.Setup.AlarmLevel
                Case Else
                    Return Me.Setup.LowLimit
            End Select
        End Function

        ''' <summary>
        ''' Fills derived columns of eq in place. Returns an empty string on success, a message
        ''' built around ColToCalcName when that column is missing or its filter finds no rows, or
        ''' the exception message after logging it. Rows are ordered by one fixed sort expression
        ''' throughout; BuildTorqueTable repeats these steps with another sort column and a chosen
        ''' level.
        ''' </summary>
        Public Function BuildPowerTable(ByVal ColToCalcName As String, ByRef eq As DataTable, ByVal LowValue As Double, ByVal HighValue As Double,
                               ByVal NumOfDigits As Integer, ByVal CureTime As Integer, ByVal AvGas As Boolean) As String

            Dim Result As String = String.Empty
            Dim FromIndexRow As Integer = 0
            ' AverageNonZero stays True until a run has produced values; with HasSomethingToggled
            ' it marks where a run of in-range rows starts and ends.
            Dim AverageNonZero As Boolean = True
            Dim _checkNext As Boolean = True

            Try
                Dim GasColumn As String
                Dim GasRows() As DataRow
                Dim FoundGas As Boolean

                ' The gas column is the first of two candidate columns that exists. FoundGas is
                ' set only if that column's filter returns rows; otherwise GasColumn stays Nothing
                ' and no gas checks are made.
                If eq.Columns.Contains(StringTable.egs(-1388877583)) Then
                    GasRows = eq.Select(StringTable.egs(-1388877593))
                    FoundGas = GasRows.Length > 0
                    If FoundGas Then GasColumn = StringTable.egs(-1388877583)
                ElseIf eq.Columns.Contains(StringTable.egs(-1388877665)) Then
                    GasRows = eq.Select(StringTable.egs(-1388877691))
                    FoundGas = GasRows.Length > 0
                    If FoundGas Then GasColumn = StringTable.egs(-1388877665)
                End If

                If eq.Columns.Contains(ColToCalcName) Then
                    'Select everything for the last day
                    Dim Row() As DataRow = eq.Select(StringTable.egs(-1388875709) & ColToCalcName & StringTable.egs(-1389013688), StringTable.egs(-1388878899))

                    If Row.Length = 0 Then
                        Result = StringTable.egs(-1389013660) & ColToCalcName & StringTable.egs(-1389013741)
                    Else
                        Dim ManPressure As Double = GetSelectedLevel()
                        Dim BHPFactor As Double = Setup.Tolerance

                        Dim QG As Integer = Setup.WeightPounds + Setup.TargetWeightPounds
                        Dim DPS As Double = Setup.LengthInches

                        ' Algebraically TC = 336 * ManPressure * BHPFactor / DPS, rounded to an
                        ' Integer. Example: ManPressure 3.5, BHPFactor 1 and DPS 26 give 1176 / 26
                        ' = 45.2, so TC = 45. TC divides the first output column in the power step
                        ' and is passed to CalcSlope.
                        Dim TC As Integer = 3000 / (3000 * (DPS / 2) / (ManPressure * BHPFactor * 168))
                        Dim PointsPerUnit As Integer
                        ' Every output value below starts as DBNull because the columns are
                        ' recreated; the rows already in Row stay attached to eq and gain the new
                        ' columns.
                        ResetColumns(eq)
                        If Row.Length > 10 Then
                            ' Point density from the gap between the rows at indexes 9 and 10;
                            ' with 10 rows or fewer it stays 0 and no thinning happens. Example: a
                            ' gap of 0.02 gives 50 points per unit.
                            PointsPerUnit = 1 / (Row(10)(StringTable.egs(-1388879552)) - Row(9)(StringTable.egs(-1388879552)))
                        End If
                        ' Thinning keeps every NumToIgnore-th row, starting with the row at index
                        ' NumToIgnore, and marks the others -999 in the four output columns.
                        ' Example: 50 points per unit with ItemsPerGroup 18 gives 2.78, rounded to
                        ' 3, so rows 3, 6, 9 and so on are kept. The rows are then re-read from
                        ' the table with another filter.
                        If PointsPerUnit > Me.ItemsPerGroup Then
                            FromIndexRow = 0
                            Dim NumToIgnore As Integer = PointsPerUnit / Me.ItemsPerGroup
                            For Each Dr As DataRow In Row
                                'If the index is the same
                                If FromIndexRow = NumToIgnore Then
                                    FromIndexRow = 0
                                Else
                                    Dr(StringTable.egs(-1388915114)) = -999
                                    Dr(StringTable.egs(-1388874400)) = -999
                                    Dr(StringTable.egs(-1388877602)) = -999
                                    Dr(StringTable.egs(-1388877089)) = -999
                                End If
                                FromIndexRow += 1
                            Next
                            'Started at zero again and get all the points othet than zero as the new row
                            Row = eq.Select(StringTable.egs(-1389013796), StringTable.egs(-1388878899))
                        End If
                        ' MinPressure is the current threshold step; it restarts at BaseThreshold
                        ' for each new run.
                        Dim MinPressure As Integer = Me.BaseThreshold
                        FromIndexRow = 0

                        Dim HasSomethingToggled As Boolean
                        Dim _TopY As Integer
                        Dim _PreviousY As Double
                        ' Threshold pass: real values are written only into the row before each
                        ' row that crosses a new threshold step, and the others stay at -999 or
                        ' DBNull. _TopY and _PreviousY carry the last in-run row's ColToCalcName
                        ' value, rounded to Integer, and its position value forward.
                        For Each newRow As DataRow In Row

                            ' _checkNext True means the row is outside a run: with a gas column
                            ' that is a missing value or one below MinValidSpeed. Without a gas
                            ' column every row counts as in the run.
                            If FoundGas Then

                                If IsDBNull(newRow(GasColumn)) Then
                                    _checkNext = True
                                Else

                                    _checkNext = newRow(GasColumn) < Me.MinValidSpeed
                                End If
                            Else
                                _checkNext = False
                            End If

                            ' Leaving a run after values were written: the row before gets the
                            ' carried _TopY and _PreviousY, this row's two columns are cleared,
                            ' and the threshold and run flags restart for the next run.
                            If AverageNonZero = False And _checkNext Then

                                If HasSomethingToggled Then

                                    ' FromIndexRow is at least 1 here, because AverageNonZero only
                                    ' turns False while an earlier row is being processed.
                                    Row(FromIndexRow - 1)(StringTable.egs(-1388915114)) = _TopY
                                    Row(FromIndexRow - 1)(StringTable.egs(-1388877089)) = _PreviousY

                                    HasSomethingToggled = False
                                End If

                                newRow(StringTable.egs(-1388915114)) = DBNull.Value
                                newRow(StringTable.egs(-1388874400)) = DBNull.Value

                                MinPressure = Me.BaseThreshold
                                AverageNonZero = True
                                _TopY = 0
                            End If

                            If Not _checkNext Then

                                ' With ThresholdStep 0 there is no stepping: each in-run row
                                ' copies one source column into the first output column and the
                                ' position column into the second.
                                If Me.ThresholdStep = 0 Then
                                    newRow(StringTable.egs(-1388915114)) = newRow(StringTable.egs(-1388879846))
                                    newRow(StringTable.egs(-1388877089)) = newRow(StringTable.egs(-1388879552))
                                    AverageNonZero = False
                                Else

                                    HasSomethingToggled = True
                                    ' Each stepped row starts marked -999; only a row followed by
                                    ' a threshold crossing gets real values written back.
                                    newRow(StringTable.egs(-1388915114)) = -999
                                    newRow(StringTable.egs(-1388874400)) = -999
                                    newRow(StringTable.egs(-1388877602)) = -999
                                    newRow(StringTable.egs(-1388877089)) = -999

                                    ' Crossing the current step writes the carried values into the
                                    ' previous row. On the first crossing of a run, the row before
                                    ' that also receives them, taking its second column from the
                                    ' previous row's position column.
                                    If newRow(ColToCalcName) > MinPressure Then
                                        If FromIndexRow > 0 And _TopY > 0 Then
                                            Row(FromIndexRow - 1)(StringTable.egs(-1388915114)) = _TopY
                                            Row(FromIndexRow - 1)(StringTable.egs(-1388877089)) = _PreviousY

                                            If AverageNonZero Then
                                                AverageNonZero = False
                                                If FromIndexRow > 1 Then
                                                    Row(FromIndexRow - 2)(StringTable.egs(-1388915114)) = Row(FromIndexRow - 1)(StringTable.egs(-1388915114))
                                                    Row(FromIndexRow - 2)(StringTable.egs(-1388877089)) = Row(FromIndexRow - 1)(StringTable.egs(-1388879552))
                                                End If


                                            End If
                                        End If
                                        ' The step rises once here, and the loop below raises it
                                        ' until it is at or above this row's value. Example:
                                        ' BaseThreshold 2450, ThresholdStep 40 and a value of 2530
                                        ' give 2490 then 2530, so the next row must exceed 2530 to
                                        ' count as a crossing.
                                        MinPressure += Me.ThresholdStep
                                    End If
                                    'Increase the MinPressure until the point if above it 
                                    While newRow(ColToCalcName) > MinPressure
                                        MinPressure += Me.ThresholdStep
                                    End While
                                    'The top Y value of this point so we will use it on the next point
                                    _TopY = newRow(ColToCalcName)
                                    'Save the previous Y value for the Next point
                                    _PreviousY = newRow(StringTable.egs(-1388879552))
                                End If
                            End If
                            FromIndexRow += 1
                        Next
                        FromIndexRow = 0
                        _TopY = 0
                        ' One in-place smoothing pass over each of the two output columns.
                        AverageColumn(StringTable.egs(-1388878899), StringTable.egs(-1388915114), StringTable.egs(-1388915114), 1, eq)

                        AverageColumn(StringTable.egs(-1388878899), StringTable.egs(-1388877089), StringTable.egs(-1388877089), 1, eq)
                        ' Slope pass: for each row that follows one with a positive first output
                        ' value, decide whether it continues a run and compute the slope column
                        ' from it and its predecessor.
                        Row = eq.Select(StringTable.egs(-1389013773), StringTable.egs(-1388878899))
                        Dim NumOfFound As Integer
                        For Each newRow As DataRow In Row
                            If _TopY > 0 Then
                                If FoundGas Then


                                    If IsDBNull(newRow(GasColumn)) Then
                                        _checkNext = False
                                    Else

                                        ' With a gas column the row continues when its gas value
                                        ' exceeds MinValidSpeed and its first output column is
                                        ' set; without one, when its ColToCalcName value exceeds
                                        ' the previous row's first output value.
                                        _checkNext = (newRow(GasColumn) > Me.MinValidSpeed And Not IsDBNull(newRow(StringTable.egs(-1388915114))))
                                    End If
                                Else
                                    _checkNext = newRow(ColToCalcName) > _TopY
                                End If

                                If _checkNext Then

                                    ' A zero slope from CalcSlope is stored as DBNull and does not
                                    ' count toward the run length.
                                    newRow(StringTable.egs(-1388874400)) = CalcSlope(QG, newRow(StringTable.egs(-1388915114)), _TopY, newRow(StringTable.egs(-1388877089)), _PreviousY, TC)
                                    If newRow(StringTable.egs(-1388874400)) = 0 Then
                                        newRow(StringTable.egs(-1388874400)) = DBNull.Value
                                    Else
                                        ' The second row also copies its slope to the first row,
                                        ' which has no predecessor, and counts it.
                                        If FromIndexRow = 1 Then
                                            Row(0)(StringTable.egs(-1388874400)) = newRow(StringTable.egs(-1388874400))
                                            NumOfFound += 1
                                        End If

                                        NumOfFound += 1
                                    End If

                                Else
                                    ' With a gas column, a run ending with fewer than MinRunLength
                                    ' slopes is cleared back to DBNull on the rows just before
                                    ' this one. Example: with MinRunLength 10, a run of 4 clears
                                    ' Row(FromIndexRow - 1) through Row(FromIndexRow - 4).
                                    If FoundGas And NumOfFound > 0 Then
                                        If NumOfFound < Me.MinRunLength Then
                                            For i As Integer = 1 To NumOfFound
                                                Row(FromIndexRow - i)(StringTable.egs(-1388874400)) = DBNull.Value
                                            Next
                                        End If
                                        NumOfFound = 0
                                    End If
                                End If
                            End If

                            ' These become the next row's predecessor values; a DBNull in the
                            ' first output column cannot convert to the Integer _TopY, so the
                            ' method ends in the Catch.
                            _TopY = newRow(StringTable.egs(-1388915114))
                            _PreviousY = newRow(StringTable.egs(-1388877089))
                            FromIndexRow += 1
                        Next
                        ' NumOfDigits is passed as AverageColumn's pass count, so it sets how many
                        ' smoothing passes the slopes get as they are copied into the power
                        ' column.
                        AverageColumn(StringTable.egs(-1388878899), StringTable.egs(-1388874400), StringTable.egs(-1388878623), NumOfDigits, eq)
                        Row = eq.Select(StringTable.egs(-1388877758), StringTable.egs(-1388878899))
                        Dim t As Double
                        ' Profile values for the loss and correction terms of the power formula.
                        Dim Qge As Double = Setup.AreaSquareMeters
                        Dim Qw As Double = Setup.VolumeMilliliters
                        Dim Tw As Double = Setup.TemperatureCelsius

                        For i As Integer = 0 To Row.Length - 1
                            If i < Row.Length AndAlso Not IsDBNull(Row(i)(StringTable.egs(-1388915114))) Then
                                t = Row(i)(StringTable.egs(-1388915114)) / TC
                                ' x is the cubic loss term that ComputeLossTerm also computes:
                                ' Factor * Area * t^3 / 150000, with t the first output value
                                ' divided by TC. Example: Factor 0.5, Area 20 and t 100 give 10 *
                                ' 1,000,000 / 150000 = 66.7, stored as 67.
                                Dim x As Integer = Setup.Factor * Qge * t ^ 3 / 150000

                                ' Power = (slope + x) * CalibrationGain * correction * 1.1, stored
                                ' as an Integer. The correction is 1.18 * (990 / (Qw * 33.86) *
                                ' sqrt(K / 298)) - 0.18, with K = 5/9 * (Tw - 32) + 273. Example:
                                ' Qw 29.92 and Tw 77 give K = 298, so the correction is 1.18 *
                                ' 0.9772 - 0.18 = 0.973.
                                Dim PowerValue As Integer = ((Row(i) _
                                        (StringTable.egs(-1388878623)) + x) * (Setup.CalibrationGain * (1.18 * (990 / (Qw * 33.86) * Math.Sqrt((5 / 9 * (Tw - 32) + 273) / 298)) - 0.18))) * 1.1
                                Dim TorqueValue As Integer
                                ' Torque = 5252 * power / first output value; when that value is 0
                                ' the previous row's value is used instead.
                                If Row(i)(StringTable.egs(-1388915114)) = 0 Then
                                    TorqueValue = 5252 * PowerValue / Row(i - 1)(StringTable.egs(-1388915114))
                                Else
                                    TorqueValue = 5252 * PowerValue / Row(i)(StringTable.egs(-1388915114))
                                End If

                                If Double.IsInfinity(PowerValue) Then PowerValue = 0
                                If Double.IsInfinity(TorqueValue) Then TorqueValue = 0
                                ' Metric output multiplies power by _KWToHP and torque by
                                ' _PoundsToNewton; the products go back into Integer variables, so
                                ' they are rounded.
                                If Setup.IsMetric Then
                                    PowerValue = PowerValue * Me._KWToHP
                                    TorqueValue = TorqueValue * Me._PoundsToNewton
                                End If

                                Row(i)(StringTable.egs(-1388878623)) = PowerValue
                                Row(i)(StringTable.egs(-1388877602)) = TorqueValue
                            End If
                        Next


                        ' Torque is smoothed into the final torque column with NumOfDigits passes,
                        ' after the power column has been written.
                        AverageColumn(StringTable.egs(-1388878899), StringTable.egs(-1388877602), StringTable.egs(-1388878675), NumOfDigits, eq)


                        ' Rows matching a filter built from LowValue and HighValue get slope and
                        ' torque cleared, so that range has no results; the Replace rewrites the
                        ' filter text before it is parsed.
                        Dim sSearch As String = StringTable.egs(-1389013783) & LowValue & StringTable.egs(-1389013874) & HighValue
                        sSearch = sSearch.Replace(StringTable.egs(-1388891842), StringTable.egs(-1388895021))
                        Row = eq.Select(sSearch, StringTable.egs(-1388878899))

                        For Each newRow As DataRow In Row
                            newRow(StringTable.egs(-1388874400)) = DBNull.Value
                            newRow(StringTable.egs(-1388877602)) = DBNull.Value
                        Next
                    End If
                Else
                    Result = StringTable.egs(-1389013660) & ColToCalcName & StringTable.egs(-1389013741)
                End If

                Return Result
            Catch ex As Exception
                ' Any exception is logged and its message returned; eq keeps whatever was written
                ' before the failing step.
                ScanUtilities.WriteErrorLog(StringTable.egs(-1388876871), ex.Message, String.Empty, String.Empty)


                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Returns the power term from the change between two samples plus, unless Setup.ShowGraph
        ''' is set, a cubic loss term. As sGasSpeed passes them, CANG and CAGL are the current and
        ''' previous values of one column, and CADR and CAWP the current and previous values of
        ''' another.
        ''' </summary>
        Public Function ComputeDragPower(ByVal CANG As Double, ByVal CADR As Double, ByVal CAWP As Double, ByVal CAGL As Double) As Double
            Dim ANG As Double = Setup.TargetWeightPounds + Setup.WeightPounds
            Dim ADR As Double = Setup.LengthInches
            Dim AWP As Double = Setup.AreaSquareMeters

            Dim BHPx As Double = GetSelectedLevel()

            Dim BHPFactor As Double = Setup.Tolerance
            Dim Rho As Double = Setup.Factor

            ' QG works out to 336 * BHPx * BHPFactor / ADR, the quantity the table builders hold
            ' as TC, kept here as a Double.
            Dim QG As Double = 3000 / ((3000 * (ADR / 2)) / (BHPx * BHPFactor * 168))
            Dim M7 As Double = 1.4666666666666666 ^ 2
            Dim M8 As Double = ANG / 32.17
            Dim M9 As Double = QG ^ 2
            ' M10 is the ratio of the two changes and M11 the mean of CANG and CAGL divided by
            ' 550. A zero CADR - CAWP gives infinity or NaN from Double division, not an
            ' exception. Example: 5000 and 4900 over 10.2 and 10.0 give M10 = 500 and M11 = 4950 /
            ' 550 = 9.
            Dim M10 As Double = (CANG - CAGL) / (CADR - CAWP)
            Dim M11 As Double = (CANG + CAGL) / 2 / 550
            Dim VCAQT As Double = M7 * (M8 / M9) * M10 * M11

            Dim TEMP As Double
            Dim PB As Double
            ' IsReversed applies the same correction factor as the table builders' power formula,
            ' without CalibrationGain.
            If Setup.IsReversed Then
                TEMP = Setup.VolumeMilliliters
                PB = Setup.TemperatureCelsius
                VCAQT *= 1.18 * (990 / (TEMP * 33.86) * Math.Sqrt(((5 / 9 * (PB - 32)) + 273) / 298)) - 0.18
            End If

            ' NEG = CANG / QG, and Loss = Rho * AWP * NEG^3 / 150000; both multipliers only
            ' multiply, so the order they are passed in does not change the result.
            Dim NEG As Double = ComputeMassTerm(CANG, BHPx, BHPFactor, ADR)
            Dim Loss As Double = ComputeLossTerm(NEG, Rho, AWP)

            If Setup.ShowGraph Then
                Return VCAQT
            Else
                Return VCAQT + Loss
            End If
        End Function

        ''' <summary>
        ''' Equals DS divided by 336 * BHP * BHPFactor / ADR, the same TC quantity the other methods
        ''' divide by.
        ''' </summary>
        Public Function ComputeMassTerm(ByVal DS As Double, ByVal BHP As Double, ByVal BHPFactor As Double, ByVal ADR As Double) As Double
            Return (DS * ADR) / (1 * BHP * BHPFactor * 336)
        End Function

        ''' <summary>
        ''' The two multipliers are interchangeable. Example: NEG 100 with multipliers 0.5 and 20
        ''' gives 10 * 1,000,000 / 150000 = 66.67.
        ''' </summary>
        Public Function ComputeLossTerm(ByVal NEG As Double, ByVal AWP As Double, ByVal VCAQT As Double) As Double
            Return AWP * VCAQT * (NEG ^ 3 / 150000)
        End Function

        ''' <summary>
        ''' Processes at most one new row per call: when the curves hold fewer points than eq has
        ''' rows, sGasSpeed adds the newest row's point and both curves are re-smoothed from their
        ''' raw points with FromPressure passes and 0 decimals. RoundPoints writes point i into row
        ''' i, including the rounded X column, and the smoothed lists it returns are discarded.
        ''' </summary>
        Public Sub UpdateCurves(ByRef eq As DataTable, ByVal FromPressure As Integer, ByVal ToPressure As Integer)
            If Me._Speeds.Count < eq.Rows.Count Then

                sGasSpeed(eq)
                RoundPoints(Me._Speeds, FromPressure, 0, eq, StringTable.egs(-1389007251))
                RoundPoints(Me._InSpeeds, FromPressure, 0, eq, StringTable.egs(-1389007336))
            End If
        End Sub

        ''' <summary>
        ''' Six smoothing passes; 3 is passed as ToPressure.
        ''' </summary>
        Public Sub RefreshCurves(ByRef eq As DataTable)
            Me.UpdateCurves(eq, 6, 3)
        End Sub

        ''' <summary>
        ''' Needed before reusing the instance on a new or shorter table, because UpdateCurves only
        ''' adds points while the lists are shorter than the table.
        ''' </summary>
        Public Sub ResetCurves()
            Me._Speeds.Clear()
            Me._InSpeeds.Clear()
            Me.SavedInSpeed = -1
            Me.SavedSpeed = -1
        End Sub

        ''' <summary>
        ''' Same pipeline as BuildPowerTable, ordered by the position column instead. Level selects
        ''' the profile level: it is stored in Setup.SampleCount before GetSelectedLevel is read and
        ''' stays there after return. The final clearing filter is built from ColToCalcName and both
        ''' bounds.
        ''' </summary>
        Public Function BuildTorqueTable(ByVal ColToCalcName As String, ByRef eq As DataTable, ByVal LowValue As Double, ByVal HighValue As Integer,
                               ByVal NumOfDigits As Integer, ByVal Level As Integer) As String

            Dim FromIndexRow As Integer = 0
            Dim Result As String = String.Empty
            Dim AverageNonZero As Boolean = True
            Dim _checkNext As Boolean = True

            Try
                Dim GasColumn As String
                Dim GasRows() As DataRow
                Dim FoundGas As Boolean

                If eq.Columns.Contains(StringTable.egs(-1388877583)) Then
                    GasRows = eq.Select(StringTable.egs(-1388877593))
                    FoundGas = GasRows.Length > 0
                    If FoundGas Then GasColumn = StringTable.egs(-1388877583)
                ElseIf eq.Columns.Contains(StringTable.egs(-1388877665)) Then
                    GasRows = eq.Select(StringTable.egs(-1388877691))
                    FoundGas = GasRows.Length > 0
                    If FoundGas Then GasColumn = StringTable.egs(-1388877665)
                End If

                If eq.Columns.Contains(ColToCalcName) Then
                    Dim Row() As DataRow = eq.Select(StringTable.egs(-1388875709) & ColToCalcName & StringTable.egs(-1389013688), StringTable.egs(-1388879552))

                    If Row.Length = 0 Then
                        Result = StringTable.egs(-1389013660) & ColToCalcName & StringTable.egs(-1389013741)
                    Else
                        Dim QG As Integer = Setup.WeightPounds + Setup.TargetWeightPounds
                        Dim DPS As Double = Setup.LengthInches
                        Dim Qge As Double = Setup.AreaSquareMeters
                        Dim Qw As Double = Setup.VolumeMilliliters
                        Dim Tw As Double = Setup.TemperatureCelsius
                        ' Writing SampleCount changes this instance's profile, so later
                        ' GetSelectedLevel calls, including those from ComputeDragPower on this
                        ' instance, use this level too.
                        Setup.SampleCount = Level
                        Dim ManPressure As Double = GetSelectedLevel()
                        Dim BHPFactor As Double = Setup.Tolerance

                        ' Same TC formula as BuildPowerTable, so a different Level gives a
                        ' different TC. Example: a level value of 4.1 with BHPFactor 1 and DPS 26
                        ' gives 1377.6 / 26 = 52.98, stored as 53.
                        Dim TC As Integer = 3000 / (3000 * (DPS / 2) / (ManPressure * BHPFactor * 168))
                        Dim PointsPerUnit As Integer
                        ResetColumns(eq)
                        If Row.Length > 10 Then
                            ' Here the density is measured in the sort column itself, so the rows
                            ' at indexes 9 and 10 are adjacent in that column's order.
                            PointsPerUnit = 1 / (Row(10)(StringTable.egs(-1388879552)) - Row(9)(StringTable.egs(-1388879552)))
                        End If
                        If PointsPerUnit > Me.ItemsPerGroup Then
                            FromIndexRow = 0
                            Dim NumToIgnore As Integer = PointsPerUnit / Me.ItemsPerGroup
                            For Each Dr As DataRow In Row
                                If FromIndexRow = NumToIgnore Then
                                    FromIndexRow = 0
                                Else
                                    Dr(StringTable.egs(-1388915114)) = -999
                                    Dr(StringTable.egs(-1388874400)) = -999
                                    Dr(StringTable.egs(-1388877602)) = -999
                                    Dr(StringTable.egs(-1388877089)) = -999
                                End If
                                FromIndexRow += 1
                            Next
                            Row = eq.Select(StringTable.egs(-1389013796), StringTable.egs(-1388879552))
                        End If
                        Dim MinPressure As Integer = Me.BaseThreshold
                        FromIndexRow = 0

                        Dim HasSomethingToggled As Boolean
                        Dim _TopY As Integer
                        Dim _PreviousY As Double
                        ' Threshold pass as in BuildPowerTable: rows outside a run close it, and
                        ' in-run rows are marked -999 until a threshold crossing writes the
                        ' carried values into the row before.
                        For Each newRow As DataRow In Row

                            If FoundGas Then

                                If IsDBNull(newRow(GasColumn)) Then
                                    _checkNext = True
                                Else

                                    _checkNext = newRow(GasColumn) < Me.MinValidSpeed
                                End If
                            Else
                                _checkNext = False
                            End If

                            If AverageNonZero = False And _checkNext Then

                                If HasSomethingToggled Then

                                    Row(FromIndexRow - 1)(StringTable.egs(-1388915114)) = _TopY
                                    Row(FromIndexRow - 1)(StringTable.egs(-1388877089)) = _PreviousY

                                    HasSomethingToggled = False
                                End If

                                newRow(StringTable.egs(-1388915114)) = DBNull.Value
                                newRow(StringTable.egs(-1388874400)) = DBNull.Value

                                MinPressure = Me.BaseThreshold
                                AverageNonZero = True
                                _TopY = 0
                            End If

                            If Not _checkNext Then

                                If Me.ThresholdStep = 0 Then
                                    newRow(StringTable.egs(-1388915114)) = newRow(StringTable.egs(-1388879846))
                                    newRow(StringTable.egs(-1388877089)) = newRow(StringTable.egs(-1388879552))
                                    AverageNonZero = False
                                Else

                                    HasSomethingToggled = True
                                    newRow(StringTable.egs(-1388915114)) = -999
                                    newRow(StringTable.egs(-1388874400)) = -999
                                    newRow(StringTable.egs(-1388877602)) = -999
                                    newRow(StringTable.egs(-1388877089)) = -999

                                    ' Example: with ThresholdStep 40 and MinPressure at 2490, a
                                    ' value of 2500 writes the carried values into the previous
                                    ' row and moves the step to 2530.
                                    If newRow(ColToCalcName) > MinPressure Then
                                        If FromIndexRow > 0 And _TopY > 0 Then
                                            Row(FromIndexRow - 1)(StringTable.egs(-1388915114)) = _TopY
                                            Row(FromIndexRow - 1)(StringTable.egs(-1388877089)) = _PreviousY

                                            If AverageNonZero Then
                                                AverageNonZero = False
                                                If FromIndexRow > 1 Then
                                                    Row(FromIndexRow - 2)(StringTable.egs(-1388915114)) = Row(FromIndexRow - 1)(StringTable.egs(-1388915114))
                                                    Row(FromIndexRow - 2)(StringTable.egs(-1388877089)) = Row(FromIndexRow - 1)(StringTable.egs(-1388879552))
                                                End If
                                            End If
                                        End If
                                        MinPressure += Me.ThresholdStep
                                    End If
                                    'Increase the MinPressure until the point if above it 
                                    While newRow(ColToCalcName) > MinPressure
                                        MinPressure += Me.ThresholdStep
                                    End While
                                    'The top Y value of this point so we will use it on the next point
                                    _TopY = newRow(ColToCalcName)
                                    'Save the previous Y value for the Next point
                                    _PreviousY = newRow(StringTable.egs(-1388879552))
                                End If
                            End If
                            FromIndexRow += 1
                        Next
                        FromIndexRow = 0
                        _TopY = 0
                        ' One in-place smoothing pass per output column, ordered by the position
                        ' column.
                        AverageColumn(StringTable.egs(-1388879552), StringTable.egs(-1388915114), StringTable.egs(-1388915114), 1, eq)
                        AverageColumn(StringTable.egs(-1388879552), StringTable.egs(-1388877089), StringTable.egs(-1388877089), 1, eq)
                        Row = eq.Select(StringTable.egs(-1389013773), StringTable.egs(-1388879552))
                        Dim NumOfFound As Integer
                        ' Slope pass as in BuildPowerTable: CalcSlope on each in-run row and its
                        ' predecessor, and short gas-checked runs are cleared once they end.
                        For Each newRow As DataRow In Row
                            If _TopY > 0 Then
                                If FoundGas Then
                                    If IsDBNull(newRow(GasColumn)) Then
                                        _checkNext = False
                                    Else
                                        _checkNext = (newRow(GasColumn) > Me.MinValidSpeed And Not IsDBNull(newRow(StringTable.egs(-1388915114))))
                                    End If
                                Else
                                    _checkNext = newRow(ColToCalcName) > _TopY
                                End If

                                If _checkNext Then

                                    ' _TopY and _PreviousY hold the previous row's output values,
                                    ' set at the bottom of this loop, and serve as CalcSlope's
                                    ' "before" point.
                                    newRow(StringTable.egs(-1388874400)) = CalcSlope(QG, newRow(StringTable.egs(-1388915114)), _TopY, newRow(StringTable.egs(-1388877089)), _PreviousY, TC)
                                    If newRow(StringTable.egs(-1388874400)) = 0 Then
                                        newRow(StringTable.egs(-1388874400)) = DBNull.Value
                                    Else
                                        If FromIndexRow = 1 Then
                                            Row(0)(StringTable.egs(-1388874400)) = newRow(StringTable.egs(-1388874400))
                                            NumOfFound += 1
                                        End If

                                        NumOfFound += 1
                                    End If

                                Else
                                    If FoundGas And NumOfFound > 0 Then
                                        If NumOfFound < Me.MinRunLength Then
                                            For i As Integer = 1 To NumOfFound
                                                Row(FromIndexRow - i)(StringTable.egs(-1388874400)) = DBNull.Value
                                            Next
                                        End If
                                        NumOfFound = 0
                                    End If
                                End If
                            End If

                            _TopY = newRow(StringTable.egs(-1388915114))
                            _PreviousY = newRow(StringTable.egs(-1388877089))
                            FromIndexRow += 1
                        Next
                        ' Slopes are smoothed into the power column with NumOfDigits passes, as in
                        ' BuildPowerTable.
                        AverageColumn(StringTable.egs(-1388879552), StringTable.egs(-1388874400), StringTable.egs(-1388878623), NumOfDigits, eq)
                        Row = eq.Select(StringTable.egs(-1388877758), StringTable.egs(-1388879552))
                        Dim t As Double

                        For i As Integer = 0 To Row.Length - 1
                            If i < Row.Length AndAlso Not IsDBNull(Row(i)(StringTable.egs(-1388915114))) Then
                                t = Row(i)(StringTable.egs(-1388915114)) / TC
                                Dim x As Integer = Setup.Factor * Qge * t ^ 3 / 150000

                                ' Power, torque and the metric scaling use the same formula and
                                ' constants as BuildPowerTable.
                                Dim PowerValue As Integer = ((Row(i) _
                                        (StringTable.egs(-1388878623)) + x) * (Setup.CalibrationGain * (1.18 * (990 / (Qw * 33.86) * Math.Sqrt((5 / 9 * (Tw - 32) + 273) / 298)) - 0.18))) * 1.1
                                Dim TorqueValue As Integer
                                If Row(i)(StringTable.egs(-1388915114)) = 0 Then
                                    TorqueValue = 5252 * PowerValue / Row(i - 1)(StringTable.egs(-1388915114))
                                Else
                                    TorqueValue = 5252 * PowerValue / Row(i)(StringTable.egs(-1388915114))
                                End If

                                If Double.IsInfinity(PowerValue) Then PowerValue = 0
                                If Double.IsInfinity(TorqueValue) Then TorqueValue = 0
                                If Setup.IsMetric Then
                                    PowerValue = PowerValue * Me._KWToHP
                                    TorqueValue = TorqueValue * Me._PoundsToNewton
                                End If

                                Row(i)(StringTable.egs(-1388878623)) = PowerValue
                                Row(i)(StringTable.egs(-1388877602)) = TorqueValue
                            End If
                        Next

                        AverageColumn(StringTable.egs(-1388879552), StringTable.egs(-1388877602), StringTable.egs(-1388878675), NumOfDigits, eq)

                        ' The clearing filter is built from ColToCalcName with both bounds; as in
                        ' BuildPowerTable the Replace rewrites the text before parsing.
                        Dim sSearch As String = StringTable.egs(-1388875709) & ColToCalcName & StringTable.egs(-1389013853) & LowValue & StringTable.egs(-1389013848) & ColToCalcName & StringTable.egs(-1389013924) & HighValue
                        sSearch = sSearch.Replace(StringTable.egs(-1388891842), StringTable.egs(-1388895021))
                        Row = eq.Select(sSearch, StringTable.egs(-1388879552))

                        For Each newRow As DataRow In Row
                            newRow(StringTable.egs(-1388874400)) = DBNull.Value
                            newRow(StringTable.egs(-1388877602)) = DBNull.Value
                        Next
                    End If
                Else
                    Result = StringTable.egs(-1389013660) & ColToCalcName & StringTable.egs(-1389013741)
                End If

                Return Result
            Catch ex As Exception
                ' Logged under a different label than BuildPowerTable's, then the message is
                ' returned.
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389013947), ex.Message, String.Empty, String.Empty)

                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Drops and re-adds the four Double output columns and the two final power and torque
        ''' columns, so nothing from an earlier build survives and every new cell starts as DBNull.
        ''' The last two are typed through Type.GetType on a string name, and re-added columns go to
        ''' the end of the column list.
        ''' </summary>
        Private Sub ResetColumns(ByRef dt As DataTable)
            If dt.Columns.Contains(StringTable.egs(-1388877089)) Then dt.Columns.Remove(StringTable.egs(-1388877089))
            If dt.Columns.Contains(StringTable.egs(-1388915114)) Then dt.Columns.Remove(StringTable.egs(-1388915114))
            If dt.Columns.Contains(StringTable.egs(-1388874400)) Then dt.Columns.Remove(StringTable.egs(-1388874400))
            If dt.Columns.Contains(StringTable.egs(-1388877602)) Then dt.Columns.Remove(StringTable.egs(-1388877602))
            dt.Columns.Add(New DataColumn(StringTable.egs(-1388877089), GetType(Double)))
            dt.Columns.Add(New DataColumn(StringTable.egs(-1388915114), GetType(Double)))
            dt.Columns.Add(New DataColumn(StringTable.egs(-1388874400), GetType(Double)))
            dt.Columns.Add(New DataColumn(StringTable.egs(-1388877602), GetType(Double)))
            If dt.Columns.Contains(StringTable.egs(-1388878623)) Then dt.Columns.Remove(StringTable.egs(-1388878623))
            If Not dt.Columns.Contains(StringTable.egs(-1388878623)) Then dt.Columns.Add(StringTable.egs(-1388878623), Type.GetType(StringTable.egs(-1389013893)))
            If dt.Columns.Contains(StringTable.egs(-1388878675)) Then dt.Columns.Remove(StringTable.egs(-1388878675))
            If Not dt.Columns.Contains(StringTable.egs(-1388878675)) Then dt.Columns.Add(StringTable.egs(-1388878675), Type.GetType(StringTable.egs(-1389013893)))
        End Sub

        ''' <summary>
        ''' A d of 1 or less returns an empty list. Otherwise MoveFirst runs d - 1 times with half the
        ''' count rounded to even: 5 points pass 2, 7 pass 4.
        ''' </summary>
        Private Function SplitPoints(ByVal r As List(Of Point), ByVal d As Integer) As List(Of Point)
            Dim orders1 As New PointSplitter
            Dim r2 As New List(Of Point)
            For ii As Integer = 1 To d - 1
                ' The same r and r2 are passed on every pass, so whatever MoveFirst adds to r2
                ' accumulates across passes.
                orders1.MoveFirst(r, CInt(r.Count / 2), r2)
            Next
            Return r2
        End Function

        ''' <summary>
        ''' Selects rows through a filter built on ColOther, sorted by TableName as the sort
        ''' expression, copies ColOther into ColThis, then runs After in-place smoothing passes over
        ''' ColThis. When both names match only the smoothing runs. The row array is fixed at entry,
        ''' so changed values do not alter which rows are visited.
        ''' </summary>
        Private Sub AverageColumn(ByVal TableName As String, ByVal ColOther As String, ByVal ColThis As String, ByVal After As Integer, ByVal datatable As DataTable)
            With datatable
                Dim Rows() As DataRow = .Select(StringTable.egs(-1388875709) & ColOther & StringTable.egs(-1389013993) & ColOther & StringTable.egs(-1389014013), TableName)
                Dim NumFound As Integer
                ' Pass 0 copies; passes 1 to After smooth in place, so each row's left neighbour
                ' is already smoothed. Example, one pass over 3, 6, 9: row 0 takes 6 from row 1,
                ' row 1 becomes (6 + 9 + 6) / 3 = 7, row 2 becomes (9 + 7) / 2 = 8. A single row
                ' is never changed.
                For i As Integer = 0 To After
                    For z = 0 To Rows.Length - 1
                        If z < Rows.Length Then
                            If i = 0 Then
                                If ColThis = ColOther Then
                                    ' Exit For leaves only the z loop, so the smoothing passes
                                    ' still run.
                                    Exit For
                                Else
                                    Rows(z).Item(ColThis) = Rows(z).Item(ColOther)
                                End If

                            Else
                                If z > 0 Then
                                    ' The first row takes the second row's current value, DBNull
                                    ' included, instead of an average, since it has no left
                                    ' neighbour.
                                    If z = 1 Then
                                        Rows(z - 1).Item(ColThis) = Rows(z).Item(ColThis)
                                    End If
                                    If z = Rows.Length - 1 Then
                                        If IsDBNull(Rows(z).Item(ColThis)) Then
                                            ' DBNull cells stay DBNull and are left out of their
                                            ' neighbours' averages.
                                            Continue For
                                        Else

                                            Dim Vals As Double = Rows(z).Item(ColThis)
                                            NumFound += 1
                                            If Not IsDBNull(Rows(z - 1).Item(ColThis)) Then
                                                Vals += Rows(z - 1).Item(ColThis)
                                                NumFound += 1
                                            End If

                                            Rows(z).Item(ColThis) = Vals / NumFound
                                            NumFound = 0
                                        End If
                                    Else
                                        If IsDBNull(Rows(z).Item(ColThis)) Then
                                            Continue For
                                        Else
                                            ' Middle rows average themselves with whichever
                                            ' neighbours are set; NumFound counts the values added
                                            ' so the divisor matches.
                                            Dim Vals As Double = Rows(z).Item(ColThis)
                                            NumFound += 1
                                            If Not IsDBNull(Rows(z + 1).Item(ColThis)) Then
                                                Vals += Rows(z + 1).Item(ColThis)
                                                NumFound += 1
                                            End If
                                            If Not IsDBNull(Rows(z - 1).Item(ColThis)) Then
                                                Vals += Rows(z - 1).Item(ColThis)
                                                NumFound += 1
                                            End If
                                            Rows(z).Item(ColThis) = Vals / NumFound
                                            Vals = 0
                                            NumFound = 0
                                        End If
                                    End If

                                End If
                            End If

                        End If
                    Next
                Next
            End With

        End Sub

        ''' <summary>
        ''' Returns the mean of r(i)(n) and its neighbours: the last element pairs with the previous
        ''' one, the first with the next one, middle elements use whichever neighbours are set, and
        ''' a one-element array returns its own value. A DBNull at i reaches no Return, so the
        ''' result is 0.
        ''' </summary>
        Private Function AverageAt(ByVal r() As DataRow, ByVal n As String, ByVal i As Integer) As Double
            If Not IsDBNull(r(i)(n)) Then
                If i = r.Length - 1 Then
                    If i = 0 Then
                        Return CDbl(r(i)(n))
                    Else
                        Return (r(i)(n) + r(i - 1)(n)) / 2
                    End If
                Else
                    If i = 0 Then
                        Return (r(i)(n) + r(i + 1)(n)) / 2
                    Else
                        If Not IsDBNull(r(i - 1)(n)) Then
                            If Not IsDBNull(r(i + 1)(n)) Then
                                Return (CDbl(r(i)(n)) + CDbl(r(i + 1)(n)) + CDbl(r(i - 1)(n))) / 3
                            Else
                                Return (r(i)(n) + r(i - 1)(n)) / 2
                            End If
                        Else
                            If Not IsDBNull(r(i + 1)(n)) Then
                                Return (r(i)(n) + r(i + 1)(n)) / 2
                            Else
                                Return CDbl(r(i)(n))
                            End If
                        End If
                    End If

                End If
            End If
        End Function

        ''' <summary>
        ''' Computes the same quantity ComputeDragPower calls VCAQT, since 2.15111 is 1.46667
        ''' squared: it times (QG / 32.17) / TF^2 * (dx / dy) * the mean of the two x values / 550.
        ''' A zero dy returns 0, negatives are clipped to 0, and the Integer result is rounded.
        ''' Example: QG 3000, TF 45, x 5000 and 4900, y 10.2 and 10.0 give about 445.8, returned as
        ''' 446.
        ''' </summary>
        Private Function CalcSlope(ByVal QG As Integer, ByVal top_x As Integer, ByVal bef_x As Integer, ByVal top_y As Double, ByVal bef_y As Double, ByVal TF As Integer) As Integer

            Dim NewSlope As Integer
            If top_y - bef_y <> 0 Then
                NewSlope = 2.1511111111111108 * (QG / 32.17) / TF ^ 2 * (top_x - bef_x) / (top_y - bef_y) * (top_x + bef_x) / 2 / 550
            End If

            If NewSlope < 0 Then NewSlope = 0
            Return NewSlope
        End Function

        ''' <summary>
        ''' Circular-buffer mean: each call writes slot index Mod period, returns 0 until period
        ''' values have been seen, then the mean of slots 0 to period - 1. Example with period 3:
        ''' inputs 3, 6, 9 return 0, 0, 6, and a fourth input 12 overwrites slot 0 and returns 9.
        ''' period must be 1 to 51; 0 makes Mod divide by zero. The counter is never reset.
        ''' </summary>
        Private Function MovingAverageA(ByRef arrayValue As Double, ByVal period As Integer) As Double

            MovingAverageBufferA(MovingAverageIndexA Mod period) = arrayValue
            Dim sum As Double = 0
            If MovingAverageIndexA >= period - 1 Then
                For i As Integer = 0 To period - 1
                    sum += MovingAverageBufferA(i)
                Next
                sum /= period
            End If
            MovingAverageIndexA += 1
            Return sum
        End Function

        Friend Sub ReservedHook(ByVal PER_BUFF As Integer)
        End Sub

        ''' <summary>
        ''' Same as MovingAverageA with its own buffer and counter, so two streams are averaged
        ''' independently on one instance.
        ''' </summary>
        Private Function MovingAverageB(ByRef arrayValue As Double, ByVal period As Integer) As Double

            MovingAverageBufferB(MovingAverageIndexB Mod period) = arrayValue
            Dim sum As Double = 0
            If MovingAverageIndexB >= period - 1 Then
                For i As Integer = 0 To period - 1
                    sum += MovingAverageBufferB(i)
                Next
                sum /= period
            End If
            MovingAverageIndexB += 1
            Return sum
        End Function

        ''' <summary>
        ''' Evaluates GoingUp * (Time / 24) * pi / (GoingDown * DS * 30), rounded to two decimals;
        ''' FindNearestGear uses the same formula unrounded. Example: 3000, 3.5, 1 and 26 give 3000
        ''' * 1.0833 * pi / 105 = 97.24.
        ''' </summary>
        Public Function ComputeAngularRate(ByVal GoingUp As Double, ByVal GoingDown As Double, ByVal DS As Double, ByVal Time As Double) As Double
            Dim TF As Double = Time / 24
            Return Math.Round((GoingUp * TF * Math.PI) / (GoingDown * DS * 30), 2)
        End Function

        ''' <summary>
        ''' Computes ComputeAngularRate's value from QG, Grav, LengthInches and Tolerance and
        ''' returns whichever of the six profile levels lies closest to it. Ties go to the level
        ''' checked first, in the order ZeroOffset, SpanValue, LowLimit, HighLimit, WarningLevel,
        ''' AlarmLevel. With Grav and QG both 0 the value is NaN, no comparison matches and 0 is
        ''' returned.
        ''' </summary>
        Public Function FindNearestGear(ByVal Grav As Double, ByVal QG As Double) As Double
            Dim TF As Double = Setup.LengthInches / 24
            Dim speedValue As Double = (QG * TF * Math.PI) / (Grav * Setup.Tolerance * 30)
            Dim SProd1 As Double = Math.Abs(speedValue - Me.Setup.ZeroOffset)
            Dim SProd2 As Double = Math.Abs(speedValue - Me.Setup.SpanValue)
            Dim SProd3 As Double = Math.Abs(speedValue - Me.Setup.LowLimit)
            Dim SProd4 As Double = Math.Abs(speedValue - Me.Setup.HighLimit)
            Dim SProd5 As Double = Math.Abs(speedValue - Me.Setup.WarningLevel)
            Dim SProd6 As Double = Math.Abs(speedValue - Me.Setup.AlarmLevel)
            Dim tmpdiff As Double = Math.Min(Math.Min(Math.Min(Math.Min(Math.Min(SProd1, SProd2), SProd3), SProd4), SProd5), SProd6)
            Dim tmp As Double
            If SProd1 = tmpdiff Then
                tmp = Me.Setup.ZeroOffset
            ElseIf SProd2 = tmpdiff Then
                tmp = Me.Setup.SpanValue
            ElseIf SProd3 = tmpdiff Then
                tmp = Me.Setup.LowLimit
            ElseIf SProd4 = tmpdiff Then
                tmp = Me.Setup.HighLimit
            ElseIf SProd5 = tmpdiff Then
                tmp = Me.Setup.WarningLevel
            ElseIf SProd6 = tmpdiff Then
                tmp = Me.Setup.AlarmLevel
            End If
            Return tmp
        End Function

        ''' <summary>
        ''' Returns (cur_value - previous value) / (fd - previous fd) against the sample stored by
        ''' the last call, or 0 when the current or stored value is not positive. Every call stores
        ''' its inputs as the new previous sample, including calls that return 0. Example: previous
        ''' (10, 200) and current (13, 206) give 3 / 6 = 0.5. Equal fd values give infinity or NaN,
        ''' not an exception.
        ''' </summary>
        Private Function GetChangeRate(ByRef cur_value As Double, ByRef fd As Double) As Double
            Dim Dif As Double
            If cur_value > 0 AndAlso _TRPM > 0 Then
                Dif = (cur_value - _TRPM) / (fd - _TQ)

            Else
                Dif = 0

            End If
            _TRPM = cur_value
            _TQ = fd
            Return Dif
        End Function

        ''' <summary>
        ''' Derives two curve values for the newest row of dt only, writes them into that row,
        ''' scales them by CalibrationGain and appends one point to each curve list. The empty Catch
        ''' swallows any failure; if it happens before the Add calls, the lists stay short and the
        ''' next UpdateCurves call processes whatever row is then newest.
        ''' </summary>
        Private Sub sGasSpeed(ByVal dt As DataTable)
            Try
                If dt.Rows.Count = 0 Then Exit Sub
                Dim MHG1 As Double = 0
                Dim SL1 As Double = 0
                Dim GR1 As Double = Setup.CalibrationGain
                Dim Index As Integer = dt.Rows.Count - 1

                If dt.Rows.Count > 1 Then
                    MHG1 = Convert.ToDouble(dt.Rows(Index - 1).Item(StringTable.egs(-1389019210)).ToString)
                    SL1 = Convert.ToDouble(dt.Rows(Index - 1).Item(StringTable.egs(-1388915114)).ToString)
                End If
                ' ComputeDragPower runs on SharedCalculator, not on Me, so its Setup is the one
                ' loaded from file at module start rather than this instance's. It takes the current
                ' X, the current Y, the previous Y and the previous X. With a single row, SL1 and
                ' MHG1 stay 0 and the difference is taken against zero.
                dt.Rows(Index).Item(StringTable.egs(-1389007251)) = Math.Abs(SharedCalculator.ComputeDragPower(dt.Rows(Index).Item(StringTable.egs(-1388915114)), dt.Rows(Index).Item(StringTable.egs(-1389019210)), MHG1, SL1))
                ' The second value calls a Math method by name through late binding on (drag value
                ' * _NumPoints * 4) divided by the row's first-column value, using the unscaled
                ' drag value because CalibrationGain is applied afterwards. Example: drag 10,
                ' _NumPoints 1313 and a column value of 5000 pass 10.504 to the method.
                dt.Rows(Index).Item(StringTable.egs(-1389007336)) = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.egs(-1389013965), New Object() {((dt.Rows(Index).Item(StringTable.egs(-1389007251)) * _NumPoints) * 4) / dt.Rows(Index).Item(StringTable.egs(-1388915114))}, Nothing, Nothing, Nothing)

                ' Both values are multiplied by CalibrationGain; metric mode also applies the
                ' literals 0.7457 and 1.355817952, not the _KWToHP and _PoundsToNewton fields.
                If Setup.IsMetric Then
                    dt.Rows(Index).Item(StringTable.egs(-1389007251)) = Convert.ToDouble(dt.Rows(Index).Item(StringTable.egs(-1389007251))) * GR1 * 0.7457
                    dt.Rows(Index).Item(StringTable.egs(-1389007336)) = Convert.ToDouble(dt.Rows(Index).Item(StringTable.egs(-1389007336))) * GR1 * 1.355817952

                Else
                    dt.Rows(Index).Item(StringTable.egs(-1389007251)) = Convert.ToDouble(dt.Rows(Index).Item(StringTable.egs(-1389007251))) * GR1
                    dt.Rows(Index).Item(StringTable.egs(-1389007336)) = Convert.ToDouble(dt.Rows(Index).Item(StringTable.egs(-1389007336))) * GR1
                End If

                ' Points are appended only after both cells are written, each pairing the row's
                ' first-column value as X with one curve value as Y, narrowed to Single by CSng.
                Me._Speeds.Add(New Drawing.PointF(CSng(dt.Rows(Index).Item(StringTable.egs(-1388915114))), CSng(dt.Rows(Index).Item(StringTable.egs(-1389007251)))))

                Me._InSpeeds.Add(New Drawing.PointF(CSng(dt.Rows(Index).Item(StringTable.egs(-1388915114))), CSng(dt.Rows(Index).Item(StringTable.egs(-1389007336)))))

            Catch
            End Try
        End Sub

    End Class

#End Region

End Module
