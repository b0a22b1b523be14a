Imports System.IO

''' <summary>
'''    Klasse zum Speichern und Auslesen von Sektion-Wert Paaren aus einer Textdatei
''' Vorbedingung: Inifile im Format:
''' # Sektion name
''' Wert1=xxx
''' Wert2=xyy
''' </summary>
''' <remarks></remarks>
Friend NotInheritable Class SettingsStore

    ''' <summary>
    ''' Created only by StoreValue or by the one-argument readDataTable, so SaveDataSet needs one of
    ''' them to have run first.
    ''' </summary>
    Private xmlSet As DataSet                                          ' Die DataSet-Klasse ist die "Mutter" jeder Datenhaltung (read/write/DB)
    Private xmlPath As String = String.Empty                           ' Pfad Dateiname
    ''' <summary>
    ''' Holds the text-file settings, keyed as section &amp; conf_section_start &amp; item. It is
    ''' separate from the XML DataSet.
    ''' </summary>
    Private confDict As New Dictionary(Of String, String)


    ''' <summary>
    '''    Konstruktor
    ''' </summary>
    ''' <param name="_path"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal _path As String)

        ' Paths built from the startup folder are redirected to Conf.app_path.
        Me.xmlPath = _path.Replace(System.Windows.Forms.Application.StartupPath, Conf.app_path)     ' ShortCut - Kompatibilität

        Dim list As List(Of String)
        Dim sr As StreamReader = Nothing
        Dim line As String
        Dim line_counter As Integer

        ' If the file is missing, confDict stays empty and every GetString returns its default.
        If File.Exists(Me.xmlPath) = False Then Return

        Try
            list = New List(Of String)()
            sr = New StreamReader(Me.xmlPath)

            While sr.EndOfStream = False
                line = sr.ReadLine.Trim()
                line_counter += 1

                ' A line is an item only if it contains both the conf_section_start and
                ' conf_section_end markers. The key is the text before the first '=' and the value
                ' the rest of the line. A later duplicate key overwrites an earlier one.
                If line.IndexOf(Conf.conf_section_start) >= 0 AndAlso _
                    line.IndexOf(Conf.conf_section_end) >= 0 Then

                    Me.confDict.Item(line.Split("="c)(0)) = line.Split(New Char() {"="c}, 2)(1) ' gültiges Item
                    Continue While

                End If
                ' Blank lines and comment lines are skipped. Any other line shows a message with
                ' its number, and loading continues.
                If line = String.Empty Then Continue While        ' gültige Leerstring
                ' Kommentare sind gültig
                If line.StartsWith(Conf.conf_kommentar) Then Continue While
                MsgBox("Conf:ValueStore:Laden:Ungültiges Item in Zeile: " & line_counter & " in Datei: " & Me.xmlPath)

            End While
        Finally
            ' The reader is closed even when a line without '=' throws, and that exception still
            ' leaves the constructor.
            If sr IsNot Nothing Then sr.Close()
        End Try

    End Sub


    ''' <summary>
    '''  Speichern des XML-Dataset
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveDataSet()
        Me.xmlSet.WriteXml(Me.xmlPath)
    End Sub


    ''' <summary>
    '''  Speichern des dictionary
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveToFile()
        Dim wr As StreamWriter = Nothing
        ' Write errors are shown in a message box; the caller carries on.
        Try
            Try
                ' The file is overwritten as UTF-8.
                ' Comment and blank lines from the loaded file are not written back, and lines
                ' follow dictionary order.
                wr = New StreamWriter(Me.xmlPath, False, New System.Text.UTF8Encoding(False))

                For Each item As KeyValuePair(Of String, String) In Me.confDict
                    wr.WriteLine(item.Key & Conf.conf_section_end & item.Value)
                Next
                wr.Close()
            Finally
                If wr IsNot Nothing Then wr.Close()
            End Try
        Catch ex As Exception
            MsgBox("Conf:ValueStore:Speichern:Fehler: " & ex.Message & " in Datei: " & Me.xmlPath)
        End Try
    End Sub

    ''' <summary>
    '''   Überladene Methoden zur Eintragspeicherung
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <param name="item"></param>
    ''' <param name="wert"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal sektion As String, ByVal item As String, ByVal wert As Boolean)
        ' CStr uses the current culture. GetDouble reads back with CDbl in the same culture, so
        ' both must run under the same settings.
        Me.SetValue(sektion, item, CStr(wert))
    End Sub
    Public Sub SetValue(ByVal sektion As String, ByVal item As String, ByVal wert As Integer)
        Me.SetValue(sektion, item, CStr(wert))
    End Sub
    Public Sub SetValue(ByVal sektion As String, ByVal item As String, ByVal wert As Double)
        Me.SetValue(sektion, item, CStr(wert))
    End Sub

    ''' <summary>
    '''   Speichert einen String [Wert] unter Sektion [key]
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <param name="item"></param>
    ''' <param name="wert"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal sektion As String, ByVal item As String, ByVal wert As String)
        ' This overwrites any earlier value and only changes memory until SaveToFile.
        Me.confDict.Item(sektion + Conf.conf_section_start + item) = wert
    End Sub

    ''' <summary>
    '''   Speichert einen String [Wert] unter Sektion [key]
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <param name="item"></param>
    ''' <param name="wert"></param>
    ''' <param name="speichern"></param>
    ''' <remarks></remarks>
    Public Sub StoreValue(ByVal sektion As String, ByVal item As String, ByVal wert As String, ByVal speichern As Boolean)

        If Me.xmlPath.Length = 0 Then Return

        Dim dt As DataTable
        ' An existing XML file is read first so that its other sections are kept.
        If Me.xmlSet Is Nothing Then Me.readDataTable(sektion)
        If Me.xmlSet Is Nothing Then

            ' einlesen XML-Datei ins DataSet
            Me.xmlSet = New DataSet
            ' The DataSet is still empty here only when no XML file exists yet, so it starts with
            ' this new section table.
            dt = Me.readDataTable(sektion, item, wert)
            Me.xmlSet.Tables.Add(dt)

        Else

            ' DataTable lesen aus DataSet
            dt = Me.xmlSet.Tables(sektion)
            If dt Is Nothing Then
                dt = Me.readDataTable(sektion, item, wert)
                Me.xmlSet.Tables.Add(dt)
            Else
                ' vorhandene Tabelle; Füllen der einzelnen Spalten
                Dim lSet As Boolean = False
                Dim i As Integer
                ' The first row whose dt_col1 equals item is overwritten; if none matches, a new
                ' row is appended.
                For i = 0 To dt.Rows.Count - 1                        ' Anzahl Einträge 
                    If CType(dt.Rows(i)(Conf.dt_col1), String) = item Then
                        dt.Rows(i)(Conf.dt_col2) = wert             ' Wert eintragen/überschreiben 
                        lSet = True
                        Exit For
                    End If
                Next
                If lSet = False Then
                    Me.EditDataTable(dt, item, wert)                ' neue Zeile in DT einfügen
                End If
            End If
        End If

        ' The file is rewritten only when speichern is True. With False the change stays in memory
        ' until SaveDataSet is called.
        If speichern = True Then
            ' Rückschreiben der XML-Datei
            Me.xmlSet.WriteXml(Me.xmlPath)
        End If
    End Sub

    ''' <summary>
    '''   Lesen eines Wertes über GetString() mit Umwandlung in den Zieltyp
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <param name="item"></param>
    ''' <param name="wert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetInt(ByVal sektion As String, ByVal item As String, ByVal wert As Integer) As Integer
        ' A missing key returns the default, round-tripped through CStr. Stored text that CInt
        ' cannot convert throws.
        Dim retObj As Object = Me.GetString(sektion, item, CStr(wert))
        If retObj Is Nothing Then Return wert

        Return CInt(retObj)
    End Function
    Public Function GetDouble(ByVal sektion As String, ByVal item As String, ByVal wert As Double) As Double
        Dim retObj As Object = Me.GetString(sektion, item, CStr(wert))
        If retObj Is Nothing Then Return wert

        Return CDbl(retObj)
    End Function
    ''' <summary>
    ''' CBool accepts the "True"/"False" written by SetValue, and numeric text where "0" is False.
    ''' </summary>
    Public Function GetBool(ByVal sektion As String, ByVal item As String, ByVal wert As Boolean) As Boolean
        Dim retObj As Object = Me.GetString(sektion, item, CStr(wert))
        If retObj Is Nothing Then Return wert

        Return CBool(retObj)
    End Function


    ''' <summary>
    ''' Unlike the overload with a default, a missing key gives an empty string here.
    ''' </summary>
    Public Function GetString(ByVal sektion As String, ByVal item As String) As String
        Try
            If Me.confDict.ContainsKey(sektion + Conf.conf_section_start + item) Then
                Return Me.confDict.Item(sektion + Conf.conf_section_start + item)
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function


    Public Function GetString(ByVal sektion As String, ByVal item As String, ByVal wert As String) As String
        Try
            If Me.confDict.ContainsKey(sektion + Conf.conf_section_start + item) Then
                Return Me.confDict.Item(sektion + Conf.conf_section_start + item)
            Else
                Return wert
            End If
        Catch ex As Exception
            Return wert
        End Try
    End Function
    ''' <summary>
    '''   Lesen eines Items aus der XML-Datei
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <param name="item"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetObject(ByVal sektion As String, ByVal item As String, ByVal wert As String) As Object

        ' ShortCut - Kompatibilität
        If Me.xmlPath.Length = 0 Then Return Nothing

        Dim dt As DataTable
        ' Without a DataSet the file is read once and the section table is cached in xmlDT. The
        ' read also sets xmlSet, so later calls go to the Else branch. If the file is missing,
        ' nothing is cached and the file is checked again on the next call.
        If Me.xmlSet Is Nothing Then

            ' wenn NOTHING -> Datei lesen, wenn noch nicht erfolgt
            If Me.xmlDT Is Nothing Then
                ' einlesen XML-Datei ins DataSet
                dt = Me.readDataTable(sektion)
                Me.xmlDT = dt
            Else
                dt = Me.xmlDT
            End If

            ' DataTable nicht gefunden - Default übergeben
            If dt Is Nothing Then Return wert
        Else
            ' DataTable lesen aus Dataset
            dt = Me.xmlSet.Tables(sektion)
        End If

        ' DataTable nicht gefunden: Leerstring/Default
        If dt Is Nothing Then Return wert

        ' Parameter aus DataTable lesen
        Dim rows As Int32 = dt.Rows.Count - 1
        Dim i As Integer

        ' Im Datatable suchen
        For i = 0 To rows
            With dt.Rows(i)
                ' item is matched exactly against dt_col1; a DBNull value gives the default.
                If CType(.Item(Conf.dt_col1), String) = item Then

                    ' Rückgabe-Wert, wenn kein Wert eingetragen
                    If IsDBNull(.Item(Conf.dt_col2)) Then
                        Return wert
                    Else
                        Return .Item(Conf.dt_col2)
                    End If
                End If

            End With
        Next

        ' Eintrag nicht gefunden: Übergabeparameter
        Return wert

    End Function


    '==============================================================================================
    ' Hilfsfunktionen für  DataSet - DataTable
    '==============================================================================================
    Private xmlDT As DataTable
    ''' <summary>
    '''   Erzeugt eine Datentabelle mit 2 Spalten unter dem Namen [sektion], initialisiert sie 
    '''   mit der Startzeile item,wert 
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <param name="item"></param>
    ''' <param name="wert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function readDataTable(ByVal sektion As String, ByVal item As String, ByVal wert As Object) As DataTable
        ' DataTable-Spalten
        Dim dt As New DataTable(sektion)
        dt.Columns.Add(Conf.dt_col1, GetType(System.String))
        dt.Columns.Add(Conf.dt_col2, GetType(System.String))
        ' neue Zeile in DT einfügen
        Me.EditDataTable(dt, item, wert)
        Return dt
    End Function

    ''' <summary>
    '''   neue Zeile in DT einfügen
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <param name="item"></param>
    ''' <param name="wert"></param>
    ''' <remarks></remarks>
    Private Sub EditDataTable(ByRef dt As DataTable, ByVal item As String, ByVal wert As Object)
        ' neue Zeile in DT einfügen
        Dim nr As DataRow
        nr = dt.NewRow()
        ' Columns are set by position, so dt_col1 and dt_col2 must stay in the order readDataTable
        ' adds them.
        nr(0) = item
        nr(1) = wert
        dt.Rows.Add(nr)
    End Sub

    ''' <summary>
    '''    Liest die Tabelle in ein DataSet
    ''' </summary>
    ''' <param name="sektion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function readDataTable(ByVal sektion As String) As DataTable
        ' Datei exist? 
        If System.IO.File.Exists(Me.xmlPath) = False Then
            Return Nothing
        End If

        ' einlesen XML-Datei ins DataSet
        Me.xmlSet = New DataSet
        ' This replaces any existing DataSet with the file contents.
        Me.xmlSet.ReadXml(Me.xmlPath)

        ' Datatable aus dem Dataset holen
        Dim dt As DataTable = Me.xmlSet.Tables(sektion)
        Return dt
    End Function

End Class
