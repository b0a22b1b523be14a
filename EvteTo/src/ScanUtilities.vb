Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

Partial Friend Module ScanUtilities

    Friend Structure TimingSample
        Dim StartTicks As Int64
        Dim EndTicks As Int64
    End Structure

    Friend RetryCount As Int32
    Friend ActiveIndex As Int32 = -1
    Friend SampleIndex As Int32

    Friend SampleTotal As Int32

    Friend Enum PanelState
        Serial
        SerialAdapter
        UsbDirect
        PassThru
    End Enum
    Friend LeftPanelState As PanelState
    Friend RightPanelState As PanelState

    Friend ScaleFactor As Double = 1.0#

    Friend Structure HotKeyBinding
        Dim Action As String
        Dim Label As String
        Dim Shortcut As Keys
        Dim Priority As Int32
        Dim Category As String
    End Structure

    Friend HotKeys As List(Of HotKeyBinding) = New List(Of HotKeyBinding)

    Friend ResourceStrings As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Friend ResourceOverrides As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' GetStringValue, the Get...Number lookups and LinkAlarmsToLogs search this front to back.
    ''' When several entries share a SourceName, the lookups only ever return the first one.
    ''' </summary>
    Friend NamedValues As EntryCollection = New EntryCollection
    Friend ActiveProfile As ProfileMenuController

    Friend ChannelsByName As Dictionary(Of String, ChannelData) = New Dictionary(Of String, ChannelData)

    Friend SeriesByName As Dictionary(Of String, Query) = New Dictionary(Of String, Query)

    Friend IsInitialized As Boolean = False
    Friend IsClosing As Boolean = False
    Friend LastFileName As String

    ''' <summary>
    ''' ImportAlarmsFromXml assigns a fresh collection here instead of clearing this one, so a
    ''' reference taken before an import keeps the old alarms.
    ''' </summary>
    Friend Alarms As AlarmCollection = New AlarmCollection
    Friend AppSettings As SettingsStore
    Friend SentFrames As ArrayList = New ArrayList
    Friend ReceivedFrames As ArrayList = New ArrayList
    Friend ErrorList As ArrayList = New ArrayList

    Friend AlarmDataSet As DataSet
    Friend LogDataSet As DataSet
    Friend IsLogging As Boolean
    Friend IsAlarmTriggered As Boolean
    Friend IsCalibrating As Boolean
    Friend ActiveConfig As MainForm2
    Friend IsRunning As Boolean
    Friend SerialConnection As SerialPort
    Friend AutoSave As Boolean = True

    ''' <summary>
    ''' Prefix for the settings file, error log and session log paths. It is joined to each file
    ''' name by plain concatenation, with no separator added.
    ''' </summary>
    Friend LogFolder As String
    Friend IsDebugMode As Boolean

    ''' <summary>
    ''' Same table string that ReplaceDelimiter searches for.
    ''' </summary>
    Friend ReplaceToken As String = StringTable.egs(-1388895021)
    ''' <summary>
    ''' Same table string that WriteErrorLog and WriteLogLine put between the fields of each log
    ''' line.
    ''' </summary>
    Friend FieldSeparator As String = StringTable.egs(-1388891842)

#Region " High Performance Timer APIs "
    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error report why a call returned False.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="QueryPerformanceFrequency", SetLastError:=True)>
    Public Function QueryPerformanceFrequency(<Out()> ByRef p0 As Int64) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="QueryPerformanceCounter", SetLastError:=True)>
    Public Function QueryPerformanceCounter(<Out()> ByRef p0 As Int64) As Boolean
    End Function

    ' HighPerformance Timer Frequency (counts per second)
    Friend PerfFrequency As Int64
    Friend PerfTicks As Int64

    ''' <summary>
    ''' Counter reading taken by InitializePerformanceTimer; it stays 0 until that runs.
    ''' </summary>
    Friend PerfCounter As Int64 = 0

    ''' <summary>
    ''' Fills PerfFrequency and PerfCounter from the system counter. Seconds between two readings
    ''' are their difference divided by PerfFrequency: 25,000,000 ticks at 10,000,000 per second is
    ''' 2.5 s. PerfFrequency is 0 until this runs, so such a division must come after it.
    ''' </summary>
    Friend Sub InitializePerformanceTimer()

        Dim ok As Boolean = QueryPerformanceFrequency(PerfFrequency)
        ' A failed frequency query only shows a message; the counter is still read afterwards.
        If ok = False Then
            MessageBox.Show(StringTable.egs(-1388888687))
        End If

        Dim counter As Int64 = 0
        ok = QueryPerformanceCounter(counter)
        PerfCounter = counter

    End Sub
#End Region

    Friend Structure CounterSnapshot
        Dim FirstTicks As Int64
        Dim LastTicks As Int64
        Dim TotalTicks As Int64
        Dim MinTicks As Int64
        Dim MaxTicks As Int64
        Dim Caption As String
        Dim SumTicks As Int64
        Dim EventCount As Int64
        Dim Overflows As Int64
        Dim ErrorCount As Int64
    End Structure

    Friend Structure SampleRecord
        Dim OpenTicks As Int64
        Dim CloseTicks As Int64
        Dim PauseTicks As Int64
        Dim SampleName As String
        Dim ReadBytes As Int64
        Dim WriteBytes As Int64
        Dim RetryTotal As Int64
        Dim TimeoutTotal As Int64
    End Structure

    ''' <summary>
    ''' Keeps weight, length, area, volume and temperature in one fixed internal basis. The metric
    ''' flag only decides whether each Get/Set pair converts on the way out and in. Saving goes
    ''' through the getters and loading through the setters, so the file holds values in the units
    ''' active when saved.
    ''' </summary>
    Friend NotInheritable Class MeasurementProfile

        Private metric As Boolean

        Public ProfileName As String
        Public WeightPounds As Int32
        Public TargetWeightPounds As Int32
        Public LengthInches As Double
        Public ZeroOffset As Double
        Public SpanValue As Double
        Public LowLimit As Double
        Public HighLimit As Double
        Public WarningLevel As Double
        Public AlarmLevel As Double

        Public SampleCount As Int32
        Public Tolerance As Double
        Public AreaSquareMeters As Double
        Public Factor As Double
        Public VolumeMilliliters As Double
        Public TemperatureCelsius As Double
        Public CalibrationGain As Double

        Public Remarks As String
        Public DecimalPlaces As Int32
        Public IsReversed As Boolean
        Public ShowGraph As Boolean

        Public Sub New()

        End Sub

        Public Function IsMetric() As Boolean
            Return Me.metric
        End Function

        ''' <summary>
        ''' Flipping the flag converts no stored value; it only changes how later Get and Set calls
        ''' read and write the fields.
        ''' </summary>
        Public Sub SetMetric(ByVal value As Boolean)
            Me.metric = value
        End Sub

        ''' <summary>
        ''' Pounds to kilograms, rounded to a whole number, with exact halves going to the even
        ''' neighbour. A stored 100 gives 45.36, returned as 45. Setting 45 back in metric mode
        ''' stores 45 × 2.2046226 = 99.2, kept as 99, so a metric round trip can shift the stored
        ''' value.
        ''' </summary>
        Public Function GetWeight() As Int32
            If Me.IsMetric() Then
                Return CInt(Math.Round((Me.WeightPounds * 0.4535923744952991#), 0))
            Else
                Return Me.WeightPounds
            End If
        End Function

        Public Sub SetWeight(ByVal value As Int32)
            If Me.IsMetric() Then
                Me.WeightPounds = CInt(Math.Round((value * 2.2046226#), 0))
            Else
                Me.WeightPounds = value
            End If
        End Sub

        ''' <summary>
        ''' Same conversion and whole-number rounding as GetWeight, applied to the target weight.
        ''' </summary>
        Public Function GetTargetWeight() As Int32
            If Me.IsMetric() Then
                Return CInt(Math.Round((Me.TargetWeightPounds * 0.4535923744952991#), 0))
            Else
                Return Me.TargetWeightPounds
            End If
        End Function

        Public Sub SetTargetWeight(ByVal value As Int32)
            If Me.IsMetric() Then
                Me.TargetWeightPounds = CInt(Math.Round((value * 2.2046226#), 0))
            Else
                Me.TargetWeightPounds = value
            End If
        End Sub

        Public Function GetLength() As Double
            If Me.IsMetric() Then
                Return Math.Round((Me.LengthInches * 2.54#), 2)
            Else
                Return Me.LengthInches
            End If
        End Function

        ''' <summary>
        ''' Uses 2 decimals both ways. SetLength(100) in metric mode stores 100 × 0.3937008 = 39.37,
        ''' and GetLength then gives 39.37 × 2.54 = 99.9998, returned as 100.
        ''' </summary>
        Public Sub SetLength(ByVal value As Double)
            If Me.IsMetric() Then
                Me.LengthInches = Math.Round((value * 0.3937007874015748#), 2)
            Else
                Me.LengthInches = value
            End If
        End Sub

        Public Function GetArea() As Double
            If Me.IsMetric() Then
                Return Math.Round((Me.AreaSquareMeters * 0.09290304#), 2)
            Else
                Return Me.AreaSquareMeters
            End If
        End Function

        ''' <summary>
        ''' Stored with 1 decimal but returned with 2. SetArea(10) in metric mode stores 10 ×
        ''' 10.7639 = 107.639, kept as 107.6. GetArea then gives 107.6 × 0.09290304 = 9.9964,
        ''' returned as 10.
        ''' </summary>
        Public Sub SetArea(ByVal value As Double)
            If Me.IsMetric() Then
                Me.AreaSquareMeters = Math.Round((value * 10.76391041670972#), 1)
            Else
                Me.AreaSquareMeters = value
            End If
        End Sub

        Public Function GetVolume() As Double
            If Me.IsMetric() Then
                Return Math.Round((Me.VolumeMilliliters * 3.38638787212593#), 3)
            Else
                Return Me.VolumeMilliliters
            End If
        End Function

        ''' <summary>
        ''' Rounded to 3 decimals both ways. SetVolume(100) in metric mode stores 100 × 0.2952999 =
        ''' 29.52999, kept as 29.53.
        ''' </summary>
        Public Sub SetVolume(ByVal value As Double)
            If Me.IsMetric() Then
                Me.VolumeMilliliters = Math.Round((value * 0.2952999#), 3)
            Else
                Me.VolumeMilliliters = value
            End If
        End Sub

        ''' <summary>
        ''' The field holds the non-metric value. In metric mode it is returned as (x − 32) / 1.8,
        ''' so a stored 77 comes back as 25.
        ''' </summary>
        Public Function GetTemperature() As Double
            If Me.IsMetric() Then
                Return Math.Round((((Me.TemperatureCelsius - 32.0#) / 1.8)), 2)
            Else
                Return Me.TemperatureCelsius
            End If
        End Function

        ''' <summary>
        ''' Inverse of GetTemperature: 25 given in metric mode is stored as 25 × 1.8 + 32 = 77.
        ''' </summary>
        Public Sub SetTemperature(ByVal value As Double)
            If Me.IsMetric() Then
                Me.TemperatureCelsius = Math.Round((((value * 1.8) + 32.0#)), 2)
            Else
                Me.TemperatureCelsius = value
            End If
        End Sub

        ''' <summary>
        ''' The metric flag is set first because SetWeight, SetTargetWeight, SetLength and SetArea
        ''' convert according to it. Volume, temperature, gain, decimal places, remarks and the two
        ''' display flags are left untouched.
        ''' </summary>
        Public Sub SetAll(ByVal useMetric As Boolean, ByVal name As String, ByVal weight As Int32, ByVal targetWeight As Int32, ByVal length As Double, ByVal zero As Double, ByVal span As Double, ByVal low As Double, ByVal high As Double, ByVal warning As Double, ByVal alarm As Double, ByVal samples As Int32, ByVal toleranceValue As Double, ByVal area As Double, ByVal factorValue As Double)

            Me.SetMetric(useMetric)

            Me.ProfileName = name

            Me.SetWeight(weight)
            Me.SetTargetWeight(targetWeight)
            Me.SetLength(length)

            Me.ZeroOffset = zero
            Me.SpanValue = span
            Me.LowLimit = low
            Me.HighLimit = high
            Me.WarningLevel = warning
            Me.AlarmLevel = alarm

            Me.SampleCount = samples

            Me.Tolerance = toleranceValue
            Me.SetArea(area)
            Me.Factor = factorValue

        End Sub

        ''' <summary>
        ''' Reads every profile value from one section of the settings file under LogFolder, passing
        ''' a default with each read.
        ''' </summary>
        Public Sub LoadFromFile()

            Try

                Dim settings As SettingsStore = New SettingsStore(ScanUtilities.LogFolder & StringTable.egs(-1389010057))

                With settings

                    ' Must be loaded before the converting setters below, since they interpret the
                    ' numbers read in the units this flag selects.
                    Me.SetMetric(.GetBool(StringTable.egs(-1389010146), StringTable.egs(-1389010163), True))

                    Me.ProfileName = .GetString(StringTable.egs(-1389010146), StringTable.egs(-1389010116), String.Empty)

                    Me.SetWeight(.GetInt(StringTable.egs(-1389010146), StringTable.egs(-1389010220), 0))
                    Me.SetTargetWeight(.GetInt(StringTable.egs(-1389010146), StringTable.egs(-1389010240), 0))
                    Me.SetLength(.GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010179), 0.0#))

                    Me.ZeroOffset = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010200), 0.0#)
                    Me.SpanValue = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010279), 0.0#)
                    Me.LowLimit = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010250), 0.0#)
                    Me.HighLimit = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010265), 0.0#)
                    Me.WarningLevel = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010348), 0.0#)
                    Me.AlarmLevel = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010363), 0.0#)

                    Me.SampleCount = .GetInt(StringTable.egs(-1389010146), StringTable.egs(-1389010318), 0)

                    Me.Tolerance = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010336), 0.0#)
                    Me.SetArea(.GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010406), 0.0#))
                    Me.Factor = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010383), 0.0#)

                    ' Defaults also pass through the setters. With metric on, a default volume of
                    ' 100 is stored as 29.53 and a default temperature of 25 as 77.
                    Me.SetVolume(.GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389010389), 100.0#))
                    Me.SetTemperature(.GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389009471), 25.0#))
                    Me.CalibrationGain = .GetDouble(StringTable.egs(-1389010146), StringTable.egs(-1389009409), 1.0#)

                    Me.DecimalPlaces = .GetInt(StringTable.egs(-1389010146), StringTable.egs(-1389009514), 3)

                    Me.IsReversed = .GetBool(StringTable.egs(-1389010146), StringTable.egs(-1389009536), False)
                    Me.ShowGraph = .GetBool(StringTable.egs(-1389010146), StringTable.egs(-1389009477), False)

                End With

            Catch ex As Exception
                ' Fields read before a failure keep their new values and the rest keep their old
                ' ones. The error is logged and, when ex.Message is not empty, also shown in a
                ' message box.
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389009570), ex.Message, ex.Message, String.Empty)
            End Try

        End Sub

        ''' <summary>
        ''' Writes the same keys LoadFromFile reads. It takes converted values from the getters so
        ''' they match the saved metric flag, then calls the store's own SaveToFile.
        ''' </summary>
        Public Sub SaveToFile()

            ' Set before each write so the error log entry shows the step reached when the
            ' exception was thrown.
            Dim stepNumber As Int32
            Try

                Dim settings As SettingsStore = New SettingsStore(ScanUtilities.LogFolder & StringTable.egs(-1389010057))

                With settings

                    stepNumber = 1
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010163), Me.IsMetric)

                    stepNumber = 2
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010116), Me.ProfileName)

                    stepNumber = 3
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010220), Me.GetWeight)
                    stepNumber = 4
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010240), Me.GetTargetWeight)
                    stepNumber = 5
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010179), Me.GetLength)

                    stepNumber = 6
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010200), Me.ZeroOffset)
                    stepNumber = 7
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010279), Me.SpanValue)
                    stepNumber = 8
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010250), Me.LowLimit)
                    stepNumber = 9
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010265), Me.HighLimit)
                    stepNumber = 10
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010348), Me.WarningLevel)
                    stepNumber = 11
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010363), Me.AlarmLevel)

                    stepNumber = 12
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010318), Me.SampleCount)

                    stepNumber = 13
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010336), Me.Tolerance)
                    stepNumber = 14
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010406), Me.GetArea)
                    stepNumber = 15
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010383), Me.Factor)

                    stepNumber = 16
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389010389), Me.GetVolume)

                    stepNumber = 17
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389009471), Me.GetTemperature)

                    stepNumber = 18
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389009409), Me.CalibrationGain)
                    stepNumber = 19
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389009514), Me.DecimalPlaces)
                    stepNumber = 20
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389009536), Me.IsReversed)
                    stepNumber = 21
                    .SetValue(StringTable.egs(-1389010146), StringTable.egs(-1389009477), Me.ShowGraph)

                    stepNumber = 21
                    .SaveToFile()
                    stepNumber = 23
                End With

            Catch ex As Exception
                ScanUtilities.WriteErrorLog(StringTable.egs(-1389009546), ex.Message & StringTable.egs(-1389009554) & stepNumber.ToString, ex.Message & StringTable.egs(-1389009647) & stepNumber.ToString, String.Empty)
            End Try

        End Sub

    End Class

    ''' <summary>
    ''' Linear search of NamedValues by SourceName that returns the first match's ElementName, or an
    ''' empty string when nothing matches. The numeric lookups below follow the same pattern, each
    ''' returning a different field and 0 when nothing matches.
    ''' </summary>
    Friend Function GetStringValue(ByVal name As String) As String

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            If (setting.SourceName = name) Then
                Return setting.ElementName
            End If
        Next

        Return String.Empty

    End Function

    Friend Function GetPrimaryNumber(ByVal name As String) As Double

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            If (setting.SourceName = name) Then
                Return setting.Scale
            End If
        Next

        Return 0.0#

    End Function

    Friend Function GetSecondaryNumber(ByVal name As String) As Double

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            If setting.SourceName = name Then
                Return setting.Step
            End If
        Next

        Return 0.0#

    End Function

    Friend Function GetTertiaryNumber(ByVal name As String) As Double

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            If (setting.SourceName = name) Then
                Return setting.Offset
            End If
        Next

        Return 0.0#

    End Function

    ''' <summary>
    ''' Gives the same result as the other lookups. The first match ends the loop, and an unmatched
    ''' name leaves value at its default of 0.
    ''' </summary>
    Friend Function GetQuaternaryNumber(ByVal name As String) As Double
        Dim value As Double

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            If (setting.SourceName = name) Then
                value = setting.Minimum
                Exit For
            End If
        Next

        Return value

    End Function

    Friend Function GetQuinaryNumber(ByVal name As String) As Double

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues
            If (setting.SourceName = name) Then
                Return setting.Maximum
            End If
        Next

        Return 0.0#

    End Function

    ''' <summary>
    ''' Replaces each occurrence of the ReplaceToken string with the second character of 0 formatted
    ''' by a table format string. That formatted text must be at least two characters long, or
    ''' ToCharArray(1, 1) throws.
    ''' </summary>
    Friend Function ReplaceDelimiter(ByVal text As String) As String
        Return Replace(text, StringTable.egs(-1388895021), Format(0, StringTable.egs(-1388889401)).ToCharArray(1, 1)(0).ToString)
    End Function

    ''' <summary>
    ''' Writes one row per alarm into a single-table DataSet and saves it as XML. Only the name, the
    ''' enabled flag and the alarm's full SOAP text carry data; the other five columns hold empty
    ''' strings. Failures are logged and shown, not rethrown.
    ''' </summary>
    Friend Sub ExportAlarmsToXml(ByVal fileName As String)

        Try

            Dim table As DataTable = New DataTable
            ' The third column's name must stay the same string that ImportAlarmsFromXml reads.
            table.Columns.Add(StringTable.egs(-1389009663), GetType(String))
            table.Columns.Add(StringTable.egs(-1389009615), GetType(Boolean))
            table.Columns.Add(StringTable.egs(-1389009620), GetType(String))
            table.Columns.Add(StringTable.egs(-1388915497), GetType(String))
            table.Columns.Add(StringTable.egs(-1388915513), GetType(String))
            table.Columns.Add(StringTable.egs(-1388915465), GetType(String))
            table.Columns.Add(StringTable.egs(-1388915481), GetType(String))
            table.Columns.Add(StringTable.egs(-1388915561), GetType(String))

            For Each alarm As EvteTo.Alarm In ScanUtilities.Alarms
                Dim row As DataRow = table.NewRow
                row(StringTable.egs(-1389009663)) = alarm.AlarmName
                row(StringTable.egs(-1389009615)) = alarm.AlarmEnabled
                ' This text is the only column read back on import. Every alarm field needed after
                ' a reload must therefore survive SerializeToSoap, and its type must be allowed by
                ' SoapTypeBinder.
                row(StringTable.egs(-1389009620)) = ScanUtilities.SerializeToSoap(alarm)
                row(StringTable.egs(-1388915497)) = String.Empty
                row(StringTable.egs(-1388915513)) = String.Empty
                row(StringTable.egs(-1388915465)) = String.Empty
                row(StringTable.egs(-1388915481)) = String.Empty
                row(StringTable.egs(-1388915561)) = String.Empty
                table.Rows.Add(row)
            Next

            Dim data As DataSet = New DataSet
            data.Tables.Add(table)
            data.WriteXml(fileName)

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389009722), ex.Message, ex.Message, String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds Alarms from a file written by ExportAlarmsToXml. A missing file returns before
    ''' anything changes. Otherwise the existing alarms are dropped first, so a file with no tables,
    ''' or a row that fails to deserialize, leaves an empty or partly filled collection.
    ''' </summary>
    Friend Sub ImportAlarmsFromXml(ByVal fileName As String)

        Try

            If Not File.Exists(fileName) Then Return

            ScanUtilities.Alarms = New AlarmCollection

            Dim data As DataSet = New DataSet
            data.ReadXml(fileName)

            If data.Tables.Count = 0 Then Return

            Dim table As DataTable = data.Tables(0)

            For Each row As DataRow In table.Rows
                ' Name and enabled columns are ignored; each alarm comes only from the SOAP
                ' column, in row order. A type outside the binder's list stops the loop and skips
                ' the remaining rows.
                ScanUtilities.Alarms.AddAlarm(CType(ScanUtilities.DeserializeFromSoap(CStr(row(StringTable.egs(-1389009620)))), EvteTo.Alarm))
            Next

        Catch ex As Exception
            ScanUtilities.WriteErrorLog(StringTable.egs(-1389009673), ex.Message, ex.Message, String.Empty)
        End Try

    End Sub

    ''' <summary>
    ''' For every NamedValues entry whose ElementName equals an alarm's LogReference, appends that
    ''' alarm's index to the entry's Indices. Existing indices are kept, so each call adds its
    ''' matches again.
    ''' </summary>
    Friend Sub LinkAlarmsToLogs()

        For Each setting As ExpressionSettings In ScanUtilities.NamedValues

            For Each alarm As EvteTo.Alarm In ScanUtilities.Alarms

                If setting.ElementName = alarm.LogReference Then

                    If setting.Indices Is Nothing Then
                        ReDim setting.Indices(0)
                    Else
                        ' Grows the array by one: with Length 2 the upper bound becomes 2, giving
                        ' 3 slots, and the new index goes into slot 2.
                        ReDim Preserve setting.Indices(setting.Indices.Length)
                    End If

                    setting.Indices(setting.Indices.Length - 1) = ScanUtilities.Alarms.IndexOfAlarm(alarm)

                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' When one argument is Nothing, returns the other array itself rather than a copy, and Nothing
    ''' when both are. Otherwise the result holds first then second: {1, 2} and {3} give {1, 2, 3}.
    ''' Two empty arrays give an empty array, since the upper bound is −1.
    ''' </summary>
    Friend Function ConcatBytes(ByVal first As Byte(), ByVal second As Byte()) As Byte()

        If first Is Nothing Then
            Return second
        ElseIf second Is Nothing Then
            Return first
        Else
            Dim result(first.Length + second.Length - 1) As Byte
            Array.Copy(first, result, first.Length)
            Array.Copy(second, 0, result, first.Length, second.Length)
            Return result
        End If

    End Function

    ''' <summary>
    ''' Same rules as ConcatBytes, for Int32 arrays.
    ''' </summary>
    Friend Function ConcatInts(ByVal first As Int32(), ByVal second As Int32()) As Int32()

        If first Is Nothing Then
            Return second
        ElseIf second Is Nothing Then
            Return first
        Else
            Dim result(first.Length + second.Length - 1) As Int32
            Array.Copy(first, result, first.Length)
            Array.Copy(second, 0, result, first.Length, second.Length)
            Return result
        End If

    End Function

#Region " API "
    Friend Declare Function LockWindowUpdate Lib "user32" Alias "LockWindowUpdate" (ByVal p0 As IntPtr) As Boolean
    Friend Declare Function GetLocaleInfoA Lib "kernel32.dll" Alias "GetLocaleInfoA" (ByVal p0 As Int32, ByVal p1 As Int32, ByRef p2 As String, ByVal p3 As Int32) As Int32

    ''' <summary>
    ''' Passes the structure by reference, so the window reads its fields from the caller's
    ''' variable.
    ''' </summary>
    Friend Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal p0 As IntPtr, ByVal p1 As Int32, ByVal p2 As Int32, ByRef p3 As NativeListViewItem) As Boolean
    Friend Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal p0 As IntPtr, ByVal p1 As Int32, ByVal p2 As Int32, ByVal p3 As Object) As Int64

    ''' <summary>
    ''' Asks for the needed length with a zero-size buffer, fills a buffer of that many spaces with
    ''' a second call, and returns that many characters. Either call returning 0 yields an empty
    ''' string. localeType must fit an Int32 or CInt throws.
    ''' </summary>
    Friend Function GetLocaleInfo(ByVal localeType As Int64) As String

        Dim length As Int64 = 0
        Dim buffer As String = String.Empty

        ' Get the required buffer size.

        length = ScanUtilities.GetLocaleInfoA(0, CInt(localeType), buffer, 0)

        If length <> 0 Then

            ' There are characters in the string so get them.

            buffer = Space(CInt(length))

            ' Actually get them.

            length = ScanUtilities.GetLocaleInfoA(0, CInt(localeType), buffer, Len(buffer))

            If length <> 0 Then

                Return Left(buffer, CInt(length))

            End If

        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Passed by reference to SendMessage, so the order and types of these fields form the layout
    ''' the window reads.
    ''' </summary>
    Friend Structure NativeListViewItem
        Public Mask As Int32
        Public Handle As System.IntPtr
        Public Text As String
        Public TextMax As Int32
        Public ImageIndex As Int32
        Public Param As Int32
    End Structure

    ' Shows the picture at imagePath (a file or URL) behind the list's items.
    Friend Function SetBackgroundImage(ByVal listView As ListView, ByVal imagePath As String) As Boolean

        Dim item As NativeListViewItem

        item.Text = imagePath ' Set the picture's path.
        item.TextMax = Len(item.Text) ' Set the path length.
        item.Mask = &H2 ' Set the mask: the picture comes from the path.

        ' The item text gets no background of its own, so the picture shows through.
        ScanUtilities.SendMessage(listView.Handle, (&H1000 + 38), 0, CInt(-1))

        ' The first message's result is ignored; only this call's success is returned.
        Dim result As Boolean = ScanUtilities.SendMessage(listView.Handle, (&H1000 + 68), 0, item)
        Return result

    End Function
#End Region

#Region " Serialization Helper "
    ''' <summary>
    ''' Rewinds, reads the whole stream into one buffer, rewinds again so the caller can reuse it,
    ''' and decodes the bytes as UTF-8. A stream that cannot both read and seek gives an empty
    ''' string.
    ''' </summary>
    Friend Function ReadStreamText(ByVal stream As Stream) As String

        stream.Position = 0

        Dim buffer As Byte()

        If stream.CanRead And stream.CanSeek = True Then

            ' An upper bound of Length − 1 gives exactly Length bytes; an empty stream gives an
            ' empty array and an empty string.
            ReDim buffer(Convert.ToInt32(stream.Length - 1))

            stream.Read(buffer, 0, buffer.Length)

            stream.Position = 0

            Return System.Text.Encoding.UTF8.GetString(buffer)

        Else

            Return String.Empty

        End If


    End Function

    ''' <summary>
    ''' Counterpart of ReadStreamText: encodes the text as UTF-8 into a new MemoryStream left at
    ''' position 0, ready for reading.
    ''' </summary>
    Friend Function CreateStringStream(ByVal text As String) As Stream

        Dim buffer(text.Length - 1) As Byte

        buffer = System.Text.Encoding.UTF8.GetBytes(text)

        ' The capacity is the character count, which can be below the byte count because a
        ' non-ASCII character takes two or more bytes. The MemoryStream grows as needed.
        Dim result As Stream = New System.IO.MemoryStream(text.Length)

        result.Write(buffer, 0, buffer.Length)

        result.Position = 0

        Return result

    End Function

    ''' <summary>
    ''' Serializes into memory and turns the bytes into text with ReadStreamText. No binder is used
    ''' when writing, so any serializable type is written, while DeserializeFromSoap reads back only
    ''' the listed types.
    ''' </summary>
    Friend Function SerializeToSoap(ByVal value As Object) As String

        Dim stream As Stream = New MemoryStream

        Dim formatter As IFormatter = New SoapFormatter

        formatter.Serialize(stream, value)

        Dim result As String = ScanUtilities.ReadStreamText(stream)
        stream.Close()
        stream = Nothing
        Return result

    End Function

    ''' <summary>
    ''' Inverse of SerializeToSoap: rebuilds the object from UTF-8 text, with SoapTypeBinder
    ''' deciding which types may be created.
    ''' </summary>
    Friend Function DeserializeFromSoap(ByVal text As String) As Object

        Dim formatter As IFormatter = New SoapFormatter
        ' Set before Deserialize so every type named in the text goes through BindToType.
        formatter.Binder = New SoapTypeBinder
        Dim stream As Stream = ScanUtilities.CreateStringStream(text)
        Dim result As Object = formatter.Deserialize(stream)
        stream.Close()
        stream = Nothing
        Return result

    End Function

    ' Alarm and session files are read back only into the types that they are saved from.
    Private NotInheritable Class SoapTypeBinder
        Inherits SerializationBinder
        ''' <summary>
        ''' Every type the SOAP text names, including those of nested fields and array elements,
        ''' must appear here.
        ''' </summary>
        Private Shared ReadOnly AllowedTypes As Type() = {GetType(EvteTo.Alarm), GetType(Sound), GetType(ArrayList), GetType(Globals.GaugeDataItem), GetType(Globals.gType), GetType(Object()), GetType(Object), GetType(String), GetType(Boolean), GetType(Double), GetType(Integer)}
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each allowed As Type In AllowedTypes
                ' Matches on the full type name only; assemblyName is not compared, so a
                ' same-named type from any assembly maps to the listed one.
                If allowed.FullName = typeName Then Return allowed
            Next
            ' Any other name throws, which ends the whole Deserialize call.
            Throw New SerializationException("Type not allowed: " & typeName)
        End Function
    End Class
#End Region

#Region " Logging "
    Friend IsLogBusy As Boolean = False
    ''' <summary>
    ''' Appends one line to an error log under LogFolder: date, time, source, details, message and
    ''' caption, joined by the FieldSeparator string. It then shows message in a message box unless
    ''' message is empty. There is no Catch, so a failure opening or writing the file leaves the
    ''' method before the box.
    ''' </summary>
    Friend Sub WriteErrorLog(ByVal source As String, ByVal details As String, ByVal message As String, ByVal caption As String)

        ScanUtilities.IsLogBusy = True

        Dim path As String = String.Concat(LogFolder, StringTable.egs(-1388865580))

        Dim writer As StreamWriter = Nothing

        Try

            ' True opens the file for appending and creates it if it does not exist.
            writer = New StreamWriter(path, True)

            TextWriter.Synchronized(writer).WriteLine(String.Concat(Format(Now, StringTable.egs(-1388866815)), StringTable.egs(-1388891842), Format(Now, StringTable.egs(-1388866754)), StringTable.egs(-1388891842), source, StringTable.egs(-1388891842), details, StringTable.egs(-1388891842), message, StringTable.egs(-1388891842), caption))

            writer.Close()

        Finally

            If writer IsNot Nothing Then
                writer.Close()
                writer.Dispose()
            End If

        End Try

        If message <> String.Empty Then
            If caption = String.Empty Then caption = StringTable.egs(-1388882966)
            MessageBox.Show(message, caption)
        End If

    End Sub

    Friend LogWriter As StreamWriter

    ''' <summary>
    ''' Opens the session log on first use and keeps it open. Each call writes the time, the
    ''' FieldSeparator string and the text, then flushes so the line reaches the file without
    ''' closing the writer.
    ''' </summary>
    Friend Sub WriteLogLine(ByVal text As String)
        If LogWriter Is Nothing Then
            ' The file name includes the time of the first call, formatted by a table string.
            ' Later calls reuse the open writer, so every line goes to that one file while it
            ' stays open.
            Dim path As String = LogFolder & StringTable.egs(-1389009692) & Format(Now, StringTable.egs(-1389009765)) & StringTable.egs(-1388867403)
            LogWriter = New StreamWriter(path, True)
        End If
        Dim writer As TextWriter = TextWriter.Synchronized(LogWriter)
        writer.WriteLine(Format(Now, StringTable.egs(-1388866754)) & StringTable.egs(-1388891842) & text)
        writer.Flush()
    End Sub
#End Region

    ''' <summary>
    ''' Fills the marked field references in expression with column values from row and replaces the
    ''' index placeholder with index. It then evaluates the result with the shared Evaluator. Any
    ''' failure along the way returns a fixed table string instead of throwing.
    ''' </summary>
    Friend Function EvaluateExpression(ByVal expression As String, ByRef row As DataRow, ByVal index As Int32) As String

        Try

            If expression.Contains(StringTable.egs(-1388875709)) Then

                ' Singleline lets any dot in the pattern also match a newline.
                Dim pattern As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(StringTable.egs(-1388914708), System.Text.RegularExpressions.RegexOptions.Singleline)

                Dim matches As System.Text.RegularExpressions.MatchCollection = pattern.Matches(expression)

                For Each match As System.Text.RegularExpressions.Match In matches

                    If match.Groups.Item(0).Value <> String.Empty Then
                        Try
                            ' The whole match is replaced by the row's value in the column named
                            ' by the match, once the marker and a second table string are removed.
                            ' Replace swaps every occurrence, so repeated references are filled at
                            ' once.
                            expression = Replace(expression, match.Groups.Item(0).Value, CStr(row(Replace(Replace(match.Groups.Item(0).Value, StringTable.egs(-1388875709), String.Empty), StringTable.egs(-1388914786), String.Empty))))
                        Catch ex As Exception
                            ' CStr fails on a DBNull value, and such references become a table
                            ' string. Any other conversion failure leaves the reference as it was.
                            ' A missing column throws again here, and the outer handler returns
                            ' the error string.
                            If IsDBNull(row(Replace(Replace(match.Groups.Item(0).Value, StringTable.egs(-1388875709), String.Empty), StringTable.egs(-1388914786), String.Empty))) Then
                                expression = Replace(expression, match.Groups.Item(0).Value, StringTable.egs(-1388891850))
                            End If
                        End Try
                    End If

                Next

            End If

            ' The index placeholder is replaced only after all field references, and the
            ' evaluator's result is returned as text.
            Return ScanUtilities.Evaluator.Evaluate(Replace(expression, StringTable.egs(-1388889598), index.ToString)).ToString

        Catch ex As Exception
            Return StringTable.egs(-1389009784)
        End Try

    End Function

    ''' <summary>
    ''' One evaluator instance serves every EvaluateExpression call.
    ''' </summary>
    Friend Evaluator As FormulaEvaluator = New FormulaEvaluator

End Module
