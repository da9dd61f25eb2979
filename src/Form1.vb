''' <summary>
''' Loads a delimited text file of track settings into a grid, matches each row to a row of the
''' songs table, and writes the values back as one UPDATE per row. Form1_Load collects the accepted
''' header names. LoadDataFile parses the file into the shared DataTable tbl and records problems in
''' parserError and the two cue flags. BackgroundWorker1 then fills the added found and
''' old_cue_times columns, and RunWorkerCompleted binds tbl to the grid. UpdateDatabase reads those
''' same helper columns, so it depends on a finished load, and the separator menu re-runs the load
''' with the new delimiter.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Path of the file last chosen in the open dialog. It stays empty until then, which
    ''' UpdateDatabase checks and LoadDataFile rejects through File.Exists.
    ''' </summary>
    Dim fPath As String = ""
    Dim isLoaded As Boolean = False
    ''' <summary>
    ''' Accepted header names: the Field values of SHOW COLUMNS FROM songs, followed by the eleven
    ''' separate cue names. It is filled once on load and shown by FormColumnNames.
    ''' </summary>
    Dim FieldList As New List(Of String)
    ''' <summary>
    ''' Set by LoadDataFile for an unknown header, a missing path column or both cue styles in one
    ''' file. UpdateDatabase refuses to run while it is True.
    ''' </summary>
    Dim parserError As Boolean = False
    ''' <summary>
    ''' Rows of the parsed file, all held as strings, plus the helper columns old_cue_times and
    ''' found added before the database lookup. It is shared by the worker, the grid and
    ''' UpdateDatabase.
    ''' </summary>
    Dim tbl As DataTable
    ''' <summary>
    ''' ContainsCueData is True when the header has cue_times, and ContainsSeparateCue when it has
    ''' any individual cue column such as start or outro. A file must use only one of the two
    ''' styles.
    ''' </summary>
    Dim ContainsCueData As Boolean = False
    Dim ContainsSeparateCue As Boolean = False
    ''' <summary>
    ''' Count of file rows the worker could not match, shown in the status label.
    ''' </summary>
    Dim invalidTracks As Integer = 0

    Sub New()
        ' Fixing the thread culture makes CDbl, IsNumeric, CDate and Double.ToString use a dot as
        ' decimal separator. This matches the comma-to-dot replacement in UpdateDatabase, so "1,5"
        ' becomes "1.5" and parses as one and a half.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dt_Results.DoubleBuffered(True)

        db_Server = Utils.GetSetting("DbServer", "127.0.0.1")
        db_Name = Utils.GetSetting("DbName", "radiodj2")
        db_User = Utils.GetSetting("DbUsername", "root")
        db_Pass = Utils.GetSetting("DbPass", "")
        SSL = CBool(Utils.GetSetting("SSL", "False"))

        Dim sq As New MysqlClass
        Dim ds As New DataSet

        ' The returned count is used as the number of rows to read from ds, and each SHOW COLUMNS
        ' row carries the column name in Field. A count of zero leaves only the cue names in
        ' FieldList.
        Dim rows As Integer = sq.MysqlQuery("SHOW COLUMNS FROM songs", ds)

        If rows > 0 Then
            For i = 0 To rows - 1
                FieldList.Add(ds.Tables(0).Rows(i).Item("Field").ToString)
            Next
        End If

        ' These names are not database columns. UpdateDatabase folds them into the cue_times
        ' value, so they are accepted here as headers.
        FieldList.Add("start")
        FieldList.Add("intro")
        FieldList.Add("loop_in")
        FieldList.Add("loop_out")
        FieldList.Add("hook_in")
        FieldList.Add("hook_out")
        FieldList.Add("next_start")
        FieldList.Add("outro")
        FieldList.Add("end")
        FieldList.Add("fade_in")
        FieldList.Add("fade_out")

        isLoaded = True
    End Sub

    Private Sub LoadDataFile()
        ' This is also reached from the separator menu before any file is opened; fPath is then
        ' empty and this message is shown.
        If Not System.IO.File.Exists(fPath) Then
            MsgBox("Please select a valid text or csv file.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Reset so that a corrected file can be updated after a failed load.
        parserError = False

        Dim tfp As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        ' A new table replaces the previous one, but the grid keeps showing the old table until
        ' the worker finishes and RunWorkerCompleted rebinds it.
        tbl = New DataTable
        Dim data As String() = Nothing

        ' Clears any full row or full column mode left over from a header click.
        dt_Results.SelectionMode = DataGridViewSelectionMode.CellSelect

        Try
            tfp = New Microsoft.VisualBasic.FileIO.TextFieldParser(fPath)

            With tfp
                .TextFieldType = FileIO.FieldType.Delimited
                ' Separator 0 means comma, 1 means tab, and any other value means semicolon,
                ' mirroring the DataSeparator setter.
                Select Case Separator
                    Case 0
                        .Delimiters = New String() {","}
                    Case 1
                        .Delimiters = New String() {vbTab}
                    Case Else
                        .Delimiters = New String() {";"}
                End Select

                ' Quoted fields may contain the delimiter, for example a title with a comma in it.
                .HasFieldsEnclosedInQuotes = True
            End With

            ' True only until the first non-null record, the header, has been read.
            Dim columns As Boolean = True
            Dim hasPath As Boolean = False
            ContainsCueData = False
            ContainsSeparateCue = False

            While Not tfp.EndOfData
                Try
                    data = tfp.ReadFields

                    If (data IsNot Nothing) Then
                        If columns Then

                            For Each col As String In data
                                ' The Contains match is exact on case, while the flag checks below
                                ' compare lowercased names. An unknown column is still added to
                                ' tbl; parserError only blocks UpdateDatabase. A repeated header
                                ' name makes Columns.Add throw, which the outer Catch reports,
                                ' ending the load.
                                If Not FieldList.Contains(col) Then
                                    parserError = True
                                    If MsgBox("Unknown column name '" & col & "'" & Environment.NewLine & "Do you want to consult the valid column names list?", MsgBoxStyle.YesNo, "Column Name Error") = MsgBoxResult.Yes Then
                                        Dim frm As New FormColumnNames(FieldList)
                                        frm.Show()
                                    End If
                                End If

                                tbl.Columns.Add(New DataColumn(col, GetType(String)))

                                If col.ToLower = "path" Then hasPath = True
                                If col.ToLower = "cue_times" Then ContainsCueData = True
                                ' Any one of the eleven individual cue columns marks the file as
                                ' using separate cue data.
                                If col.ToLower = "start" Or col.ToLower = "intro" Or col.ToLower = "outro" Or col.ToLower = "loop_in" Or col.ToLower = "loop_out" Or col.ToLower = "hook_in" Or col.ToLower = "hook_out" Or col.ToLower = "next_start" Or col.ToLower = "end" Or col.ToLower = "fade_in" Or col.ToLower = "fade_out" Then
                                    ContainsSeparateCue = True
                                End If
                            Next
                            columns = False
                        Else
                            ' Records whose field count differs from the header are dropped
                            ' without a message.
                            If tbl.Columns.Count = data.Length Then
                                tbl.Rows.Add(data)
                            End If
                        End If
                    End If
                Catch ex As FileIO.MalformedLineException
                    ' A line the parser cannot split is reported and skipped, and reading
                    ' continues with the next line.
                    MsgBox(ex.Message)
                End Try
            End While

            If Not hasPath Then
                parserError = True
                MsgBox("The selected file doesn't contain the path column" & Environment.NewLine & "which is used to identify the track!", MsgBoxStyle.Exclamation)
            End If

            ' Both styles write into the same queryPart in UpdateDatabase, where a cue_times cell
            ' replaces whatever earlier columns built. The result would therefore depend on column
            ' order.
            If ContainsSeparateCue And ContainsCueData Then
                parserError = True
                MsgBox("The selected file contains both separate cue data and cue_times column." & Environment.NewLine & "Please don't include both of them!", MsgBoxStyle.Exclamation)
            End If

            ' This is only a warning: a file without cue data can still update other columns.
            If Not ContainsSeparateCue And Not ContainsCueData Then
                MsgBox("The selected file doesn't contain any cue data information", MsgBoxStyle.Exclamation)
            End If

            ' The lookup needs path, so without it no helper columns are added and the worker is
            ' not started.
            If hasPath Then

                lbStatus.Text = "Please wait while loading and checking files..."

                ' Both columns are filled by the worker. old_cue_times holds the stored cue
                ' string, and found holds the matched song ID, or 0 when there is no match.
                tbl.Columns.Add(New DataColumn("old_cue_times", GetType(String)))
                tbl.Columns.Add(New DataColumn("found", GetType(String)))

                invalidTracks = 0
                ' The menus stay disabled until RunWorkerCompleted, so tbl is not replaced or
                ' written while the worker fills it.
                OpenToolStripMenuItem.Enabled = False
                ValueSeparatorToolStripMenuItem.Enabled = False
                UpdateDatabaseToolStripMenuItem.Enabled = False
                BackgroundWorker1.RunWorkerAsync()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The parser is disposed whether the loop ended normally or by an exception. The
            ' worker started above reads only tbl, not the file.
            If (tfp IsNot Nothing) Then
                tfp.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds and runs one UPDATE per row of tbl. Plain columns go straight into SET, while the cue
    ''' columns are collected into a query-string style value such as "&amp;sta=1.5&amp;fin=0" for
    ''' cue_times. Rows with found 0 are reported instead of written.
    ''' </summary>
    Private Sub UpdateDatabase()
        ' update
        If parserError Then
            MsgBox("The selected file contains errors. Please fix them first!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If String.IsNullOrEmpty(fPath) Then
            MsgBox("Please open a .csv file first!", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

        Dim i As Integer, j As Integer
        Dim sql As String

        For i = 0 To tbl.Rows.Count - 1
            sql = "UPDATE `songs` SET "
            Dim foundLocal As Boolean = False
            Dim queryPart As String = ""
            ' found holds the song ID from the worker, or 0 for no match. The ID becomes the WHERE
            ' key.
            Dim Id As Integer = CInt(tbl.Rows(i).Item("found").ToString)
            Dim duration As Double = -1
            Dim path As String = tbl.Rows(i).Item("path").ToString
            foundLocal = (CInt(tbl.Rows(i).Item("found").ToString) > 0)

            For j = 0 To tbl.Columns.Count - 1
                ' Helper and key columns never go into SET. Excluding id means a file column
                ' cannot overwrite the matched ID.
                If tbl.Columns(j).Caption.ToLower <> "path" And tbl.Columns(j).Caption.ToLower <> "old_cue_times" And tbl.Columns(j).Caption.ToLower <> "found" And tbl.Columns(j).Caption.ToLower <> "id" Then
                    ' Unmatched rows build nothing here and are reported after the column loop.
                    If CInt(tbl.Rows(i).Item("found").ToString) > 0 Then
                        Select Case tbl.Columns(j).Caption.ToLower()
                            ' start, fade_in and fade_out are always written, as 0 when blank or
                            ' not numeric; a blank start and a fade_in of "2,5" give
                            ' "&sta=0&fin=2.5". The other cue values are added only when numeric.
                            ' intro, loop_out, hook_out, outro, next_start and end are also added
                            ' only when above 0.
                            Case "start"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    queryPart = queryPart & "&sta=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                Else
                                    queryPart = queryPart & "&sta=" & 0
                                End If
                            Case "intro"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    If CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) > 0 Then
                                        queryPart = queryPart & "&int=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                    End If
                                End If
                            Case "loop_in"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    queryPart = queryPart & "&pin=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                End If
                            Case "loop_out"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    If CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) > 0 Then
                                        queryPart = queryPart & "&pou=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                    End If
                                End If
                            Case "hook_in"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    queryPart = queryPart & "&hin=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                End If
                            Case "hook_out"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    If CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) > 0 Then
                                        queryPart = queryPart & "&hou=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                    End If
                                End If
                            Case "outro"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    If CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) > 0 Then
                                        queryPart = queryPart & "&out=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                    End If
                                End If
                            Case "next_start"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    If CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) > 0 Then
                                        queryPart = queryPart & "&xta=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                    End If
                                End If
                            Case "end"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    If CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) > 0 Then
                                        queryPart = queryPart & "&end=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                    End If
                                End If
                            Case "fade_in"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    queryPart = queryPart & "&fin=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                Else
                                    queryPart = queryPart & "&fin=" & 0
                                End If
                            Case "fade_out"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    queryPart = queryPart & "&fou=" & tbl.Rows(i).Item(j).ToString.Replace(",", ".")
                                Else
                                    queryPart = queryPart & "&fou=" & 0
                                End If
                            ' A cue_times cell replaces everything queryPart held. An empty cell
                            ' becomes the bare "&" passed through QueryFix.
                            Case "cue_times"
                                If String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString) Then
                                    queryPart = QueryFix("&")
                                Else
                                    queryPart = QueryFix(tbl.Rows(i).Item(j).ToString.Replace(",", "."))
                                End If
                            ' An unparseable date leaves dt_ at its default value, which the check
                            ' below treats as absent, so the column is left out of SET. Parsed
                            ' dates are written as yyyy-MM-dd HH:mm:ss.
                            Case "date_played", "artist_played", "start_date", "end_date", "tdate_played", "tartist_played"
                                Dim dt_ As DateTime = Nothing
                                Try
                                    dt_ = CDate(tbl.Rows(i).Item(j).ToString)
                                Catch ex As Exception

                                End Try
                                If dt_ <> Nothing Then
                                    sql = sql & "`" & tbl.Columns(j).Caption & "`='" & dt_.ToString("yyyy-MM-dd HH:mm:ss") & "', "
                                End If
                            ' duration is only remembered here and written after the loop. With
                            ' separate cue data it is replaced by the computed value.
                            Case "duration"
                                If Not String.IsNullOrEmpty(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) And IsNumeric(tbl.Rows(i).Item(j).ToString.Replace(",", ".")) Then
                                    duration = CDbl(tbl.Rows(i).Item(j).ToString.Replace(",", "."))
                                End If
                            Case Else
                                ' Any other column, including names the header check reported as
                                ' unknown, is written as text under its own name.
                                sql = sql & "`" & tbl.Columns(j).Caption & "`='" & QueryFix(tbl.Rows(i).Item(j).ToString) & "', "
                        End Select
                    End If
                End If
            Next

            If foundLocal Then
                ' Merge step for separate cue data. Each of the eleven keys takes the file value,
                ' else the value in the stored cue_times, else it is left out; only sta falls back
                ' to 0.0. Because start, fade_in and fade_out were always added above when their
                ' column exists, the stored value is used for them only when the column is absent.
                ' Keys come out in a fixed order.
                If ContainsSeparateCue Then
                    Dim oldTimes As String = tbl.Rows(i).Item("old_cue_times").ToString
                    Dim newQueryPart As String = ""

                    ' A key counts as present when SplitSongCue returns a value above -1.
                    If SplitSongCue(queryPart, "sta") > -1 Then
                        newQueryPart = newQueryPart & "&sta=" & SplitSongCue(queryPart, "sta")
                    Else
                        If SplitSongCue(oldTimes, "sta") > -1 Then
                            newQueryPart = newQueryPart & "&sta=" & SplitSongCue(oldTimes, "sta")
                        Else
                            newQueryPart = newQueryPart & "&sta=0.0"
                        End If
                    End If

                    If SplitSongCue(queryPart, "int") > -1 Then
                        newQueryPart = newQueryPart & "&int=" & SplitSongCue(queryPart, "int")
                    Else
                        If SplitSongCue(oldTimes, "int") > -1 Then
                            newQueryPart = newQueryPart & "&int=" & SplitSongCue(oldTimes, "int")
                        End If
                    End If

                    If SplitSongCue(queryPart, "pin") > -1 Then
                        newQueryPart = newQueryPart & "&pin=" & SplitSongCue(queryPart, "pin")
                    Else
                        If SplitSongCue(oldTimes, "pin") > -1 Then
                            newQueryPart = newQueryPart & "&pin=" & SplitSongCue(oldTimes, "pin")
                        End If
                    End If

                    If SplitSongCue(queryPart, "pou") > -1 Then
                        newQueryPart = newQueryPart & "&pou=" & SplitSongCue(queryPart, "pou")
                    Else
                        If SplitSongCue(oldTimes, "pou") > -1 Then
                            newQueryPart = newQueryPart & "&pou=" & SplitSongCue(oldTimes, "pou")
                        End If
                    End If

                    If SplitSongCue(queryPart, "hin") > -1 Then
                        newQueryPart = newQueryPart & "&hin=" & SplitSongCue(queryPart, "hin")
                    Else
                        If SplitSongCue(oldTimes, "hin") > -1 Then
                            newQueryPart = newQueryPart & "&hin=" & SplitSongCue(oldTimes, "hin")
                        End If
                    End If

                    If SplitSongCue(queryPart, "hou") > -1 Then
                        newQueryPart = newQueryPart & "&hou=" & SplitSongCue(queryPart, "hou")
                    Else
                        If SplitSongCue(oldTimes, "hou") > -1 Then
                            newQueryPart = newQueryPart & "&hou=" & SplitSongCue(oldTimes, "hou")
                        End If
                    End If

                    If SplitSongCue(queryPart, "out") > -1 Then
                        newQueryPart = newQueryPart & "&out=" & SplitSongCue(queryPart, "out")
                    Else
                        If SplitSongCue(oldTimes, "out") > -1 Then
                            newQueryPart = newQueryPart & "&out=" & SplitSongCue(oldTimes, "out")
                        End If
                    End If

                    If SplitSongCue(queryPart, "xta") > -1 Then
                        newQueryPart = newQueryPart & "&xta=" & SplitSongCue(queryPart, "xta")
                    Else
                        If SplitSongCue(oldTimes, "xta") > -1 Then
                            newQueryPart = newQueryPart & "&xta=" & SplitSongCue(oldTimes, "xta")
                        End If
                    End If

                    If SplitSongCue(queryPart, "end") > -1 Then
                        newQueryPart = newQueryPart & "&end=" & SplitSongCue(queryPart, "end")
                    Else
                        If SplitSongCue(oldTimes, "end") > -1 Then
                            newQueryPart = newQueryPart & "&end=" & SplitSongCue(oldTimes, "end")
                        End If
                    End If

                    If SplitSongCue(queryPart, "fin") > -1 Then
                        newQueryPart = newQueryPart & "&fin=" & SplitSongCue(queryPart, "fin")
                    Else
                        If SplitSongCue(oldTimes, "fin") > -1 Then
                            newQueryPart = newQueryPart & "&fin=" & SplitSongCue(oldTimes, "fin")
                        End If
                    End If

                    If SplitSongCue(queryPart, "fou") > -1 Then
                        newQueryPart = newQueryPart & "&fou=" & SplitSongCue(queryPart, "fou")
                    Else
                        If SplitSongCue(oldTimes, "fou") > -1 Then
                            newQueryPart = newQueryPart & "&fou=" & SplitSongCue(oldTimes, "fou")
                        End If
                    End If

                    queryPart = newQueryPart

                    ' Length is next_start minus start as returned by SplitSongCue, rounded to
                    ' five places. For example, sta 1.5 and xta 200.25 give 198.75.
                    duration = Math.Round((SplitSongCue(queryPart, "xta") - SplitSongCue(queryPart, "sta")), 5)
                End If

                ' A zero or negative duration, including the -1 default, leaves the stored
                ' duration untouched.
                If duration > 0 Then
                    ' The Replace keeps the decimal separator a dot in the SQL text.
                    sql = sql & "`duration`='" & duration.ToString.Replace(",", ".") & "', "
                End If

                If Not String.IsNullOrEmpty(queryPart) Then
                    sql = sql & "`cue_times`='" & QueryFix(queryPart) & "', "
                End If

                ' Drops the trailing separator after the last SET item.
                If (sql.EndsWith(", ")) Then
                    sql = sql.Remove(sql.Length - 2)
                End If

                sql = sql & " WHERE `ID`='" & Id & "';"

                Dim sq As New MysqlClass
                sq.SQLInsert(sql)

                sql = Nothing
            Else
                ' One message is shown per unmatched row, so a file with many unknown tracks shows
                ' many dialogs.
                MsgBox("File not found! " & tbl.Rows(i).Item("path").ToString())
            End If
        Next

        MsgBox("Operation was completed.", MsgBoxStyle.Information, "Done")
    End Sub

    Private Sub dt_Results_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles dt_Results.ColumnAdded
        ' Sorting is disabled so that grid row indexes stay equal to tbl row indexes. DeleteRow
        ' and the red marking in RunWorkerCompleted both rely on that.
        dt_Results.Columns.Item(e.Column.Index).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Private Sub DeleteColumnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteColumnToolStripMenuItem.Click
        ' SelectedColumns is filled in FullColumnSelect mode, which a column header click sets in
        ' CellMouseDown. The grid column index is used directly as the tbl column index.
        If dt_Results.SelectedColumns.Count > 0 Then
            tbl.Columns.RemoveAt(dt_Results.SelectedColumns(0).Index)
        End If
    End Sub

    Private Sub DeleteRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteRowToolStripMenuItem.Click
        ' The grid row index is used as the tbl row index, which holds because sorting is
        ' disabled.
        If dt_Results.SelectedRows.Count > 0 Then
            tbl.Rows.RemoveAt(dt_Results.SelectedRows(0).Index)
        End If
    End Sub

    Private Sub HelpToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem1.Click
        Dim frm As New FormColumnNames(FieldList)
        frm.Show()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        Dim OFD As New OpenFileDialog
        OFD.Filter = "csv files (*.csv)|*.csv|txt files (*.txt)|*.txt|All files (*.*)|*.*"

        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            fPath = OFD.FileName

            LoadDataFile()
        End If

        ' Disposed after LoadDataFile returns, while the lookup may still be running on the
        ' worker.
        OFD.Dispose()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub UpdateDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateDatabaseToolStripMenuItem.Click
        UpdateDatabase()
    End Sub

    ''' <summary>
    ''' Current delimiter choice: 0 for comma (the default), 1 for tab, anything else for semicolon.
    ''' </summary>
    Dim Separator As Integer = 0

    ''' <summary>
    ''' Setting the property updates the three check marks and immediately reloads the current file
    ''' with the new delimiter.
    ''' </summary>
    Private Property DataSeparator As Integer
        Get
            Return Separator
        End Get
        Set(value As Integer)
            Separator = value

            Select Case value
                Case 0
                    CommaToolStripMenuItem.Checked = True
                    TabToolStripMenuItem.Checked = False
                    SemicolonToolStripMenuItem.Checked = False

                Case 1
                    CommaToolStripMenuItem.Checked = False
                    TabToolStripMenuItem.Checked = True
                    SemicolonToolStripMenuItem.Checked = False

                Case Else
                    CommaToolStripMenuItem.Checked = False
                    TabToolStripMenuItem.Checked = False
                    SemicolonToolStripMenuItem.Checked = True
            End Select

            LoadDataFile()
        End Set
    End Property

    Private Sub CommaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommaToolStripMenuItem.Click
        DataSeparator = 0
    End Sub

    Private Sub TabToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TabToolStripMenuItem.Click
        DataSeparator = 1
    End Sub

    Private Sub SemicolonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SemicolonToolStripMenuItem.Click
        DataSeparator = 2
    End Sub

    Private Sub dt_Results_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dt_Results.CellMouseDown
        ' A cell click returns to cell selection with no context menu. A header click switches the
        ' selection mode and shows the menu with only the matching delete item. The top-left
        ' corner has both indexes at -1, so both blocks run and the row block, running last, wins
        ' with FullRowSelect.
        If e.ColumnIndex > -1 And e.RowIndex > -1 Then
            dt_Results.SelectionMode = DataGridViewSelectionMode.CellSelect
            dt_Results.ContextMenuStrip = Nothing
        Else
            dt_Results.ContextMenuStrip = ContextMenuStrip1

            If e.RowIndex = -1 Then
                dt_Results.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
                DeleteRowToolStripMenuItem.Visible = False
                DeleteColumnToolStripMenuItem.Visible = True
            End If

            If e.ColumnIndex = -1 Then
                dt_Results.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                DeleteRowToolStripMenuItem.Visible = True
                DeleteColumnToolStripMenuItem.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread, before tbl is bound to the grid. For each file row it scans every
    ''' songs row and takes the first whose path has the same file name without extension, so
    ''' Song.mp3 in the file matches a stored Song.wav. On a match, the file path is replaced by the
    ''' stored one, and old_cue_times and found receive the stored cue string and ID.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim sq As New MysqlClass
        Dim ds As New DataSet
        Dim rows As Integer = 0

        rows = sq.MysqlQuery("SELECT `ID`, `path`, `cue_times` FROM `songs`;", ds)

        Dim i As Integer
        For j = 0 To tbl.Rows.Count - 1
            Dim found As Boolean = False
            For i = 0 To rows - 1
                If System.IO.Path.GetFileNameWithoutExtension(ds.Tables(0).Rows(i).Item("path").ToString) = System.IO.Path.GetFileNameWithoutExtension(tbl.Rows(j).Item("path").ToString) Then
                    tbl.Rows(j).Item("path") = ds.Tables(0).Rows(i).Item("path").ToString
                    tbl.Rows(j).Item("old_cue_times") = ds.Tables(0).Rows(i).Item("cue_times").ToString
                    tbl.Rows(j).Item("found") = ds.Tables(0).Rows(i).Item("ID").ToString
                    found = True
                    Exit For
                End If
            Next

            ' Unmatched rows get found 0, which UpdateDatabase and the red marking test for. They
            ' also get a bare "&" as their stored cue string.
            If Not found Then
                tbl.Rows(j).Item("found") = 0
                tbl.Rows(j).Item("old_cue_times") = "&"
                invalidTracks += 1
            End If
            ' The row index is passed as the progress value, and ProgressChanged sets the bar
            ' maximum to the last index to match.
            BackgroundWorker1.ReportProgress(j)
        Next
        ds.Dispose()

        rows = 0
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' For a single row, the maximum and the value are both 0.
        ToolStripProgressBar1.Maximum = tbl.Rows.Count - 1
        ToolStripProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs on the UI thread after DoWork and re-enables the menus that LoadDataFile disabled.
        ToolStripProgressBar1.Value = 0
        OpenToolStripMenuItem.Enabled = True
        ValueSeparatorToolStripMenuItem.Enabled = True
        UpdateDatabaseToolStripMenuItem.Enabled = True
        If invalidTracks > 0 Then
            lbStatus.Text = "Warning: not found in database " & invalidTracks & " files!"
        Else
            lbStatus.Text = "Found all files in the database."
        End If

        ' Binding only now keeps the grid from reading tbl while the worker writes to it.
        dt_Results.DataSource = tbl

        For j = 0 To tbl.Rows.Count - 1
            For i = 0 To tbl.Columns.Count - 1
                ' Rows with no database match are shown in red.
                If tbl.Columns(i).Caption = "found" Then
                    If CInt(tbl.Rows(j).Item(i).ToString) = 0 Then
                        dt_Results.Rows(j).DefaultCellStyle.ForeColor = Color.Red
                    End If
                End If

                ' The helper columns stay in tbl for UpdateDatabase but are hidden from view. This
                ' sits inside the row loop, so it repeats once per row.
                If tbl.Columns(i).Caption = "found" Or tbl.Columns(i).Caption = "old_cue_times" Then
                    dt_Results.Columns(i).Visible = False
                End If
            Next
        Next
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' The year shown is taken from the current date.
        MsgBox("CSV Tracks Updater Utility" & Environment.NewLine & Chr(169) & Now.Year & " Sample Audio Tools Inc. - All Rights Reserved!", MsgBoxStyle.Information, "About")
    End Sub
End Class
