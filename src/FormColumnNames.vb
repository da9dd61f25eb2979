''' <summary>
''' Shows a help form that explains how the CSV track-update utility expects its columns, followed
''' by the supported column names the caller passes in, and lets the user save those names as a CSV
''' header. The constructor keeps the list and builds the whole text once, so the displayed list
''' reflects the names as they were at construction time. The export handler reads the stored list
''' when clicked, builds one quoted, comma-separated line, and writes it to the file the user picks.
''' Close simply dismisses the form.
''' </summary>
Public Class FormColumnNames
    ''' <summary>
    ''' Holds the caller's list reference rather than a copy, so export uses the list's contents at
    ''' click time.
    ''' </summary>
    Private lsComlumns As List(Of String)

    Public Sub New(lst As List(Of String))


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lsComlumns = lst
        ' Appends with += so any text already set on the box in the designer stays ahead of the
        ' help text.
        tx_ColumnNames.Text +=
            "This utility will update the RadioDJ database track details from a csv source. In order to use it, the cvs file must have valid column names (see bellow)." +
            vbNewLine + vbNewLine +
            "The only mandatory column is the 'path' which is used to identify the track which will be updated. In the path column you can specify the exact path to the file, or just the filename. Beside the path, include the columns you want to update, for example artist, title album, etc." +
            vbNewLine + vbNewLine +
            "It is important to keep in mind that for the numeric values (like duration, cue points, fade durations), the decimal separator needs to be the dot and not the comma (eg. 3.234 and not 3,234)." +
            vbNewLine + vbNewLine +
            "After the .cvs file is loaded, the paths are checked over the ones in the database and if some paths doesn't exists in the database, they will be marked with red in the preview window." +
            vbNewLine + vbNewLine +
            "NOTES:" +
            vbNewLine + vbNewLine +
            "- The date values must be in the following format: 'YYYY-MM-DD HH:mm:SS'. The supported range is '1000-01-01 00:00:00' to '9999-12-31 23:59:59'. Even if the date is in other format, as long it is a valid one, the program will try to change it in the correct format, but that's not always possible." +
            vbNewLine + vbNewLine +
            "- The ID column values will be ignored and will not be updated even if it is included in the csv file, because RadioDJ uses unique values for each track." +
            vbNewLine + vbNewLine +
            "- This utility supports updating cue data in two ways:" +
            vbNewLine + vbNewLine +
            "    1. By specifying separate values for each column (start, intro, loop_in, loop_out, hook_in, hook_out, outro, next_start, end, fade_in, fade_out), case in which you will need to provide the values for at least start, next_start and end." +
            vbNewLine +
            "       The program supports also partial separate values, for example you can update only the cue intro value." +
            vbNewLine + vbNewLine +
            "    2. By specifying the preformatted string for the cue_data column in the following format: &sta=0.207619047619048&xta=244.239659863946&end=251.030839002268&fin=0&fou=6.79117913832201 where &sta=start, &xta=next start, &end=end, &fin=fade in and &fou=fade out, and all values are expressed in seconds." +
            vbNewLine + vbNewLine +
            "- To update the cue data, please only use one method and not both!" +
            vbNewLine + vbNewLine +
            "- In RadioDJ the duration is calculated between the cue start and cue next (duration=cue next-cue start), so it's better to let the program calculate it than to specify it." +
            vbNewLine + vbNewLine +
            "The complete list of the columns supported by the utility is the following:" +
            vbNewLine + vbNewLine

        For Each nm As String In lst
            tx_ColumnNames.Text += nm + Environment.NewLine
        Next
        ' Puts the caret after the last column name instead of at the start.
        tx_ColumnNames.SelectionStart = tx_ColumnNames.Text.Length
    End Sub

    Private Sub but_Close_Click(sender As Object, e As EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub

    Private Sub but_Export_Click(sender As Object, e As EventArgs) Handles but_Export.Click
        Dim sf As SaveFileDialog = Nothing
        Try
            sf = New SaveFileDialog()
            sf.Filter = "Comma Separated Values|*.csv"
            sf.Title = "Save Column Names"
            Dim csvL As String = ""
            ' Builds the line before the dialog is shown. For path, artist and title it yields
            ' "path","artist","title" with no trailing comma or newline, and an empty list gives
            ' an empty string.
            For i As Integer = 0 To lsComlumns.Count - 1
                If (i < lsComlumns.Count - 1) Then
                    csvL += """" & lsComlumns(i) & ""","
                Else
                    csvL += """" & lsComlumns(i) & """"
                End If
            Next
            If (sf.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' False overwrites an existing file, and Encoding.Unicode writes UTF-16 text with
                ' a byte order mark.
                Using sw As New IO.StreamWriter(sf.FileName, False, System.Text.Encoding.Unicode)
                    sw.Write(csvL)
                    sw.Close()
                End Using
            End If


        Catch ex As Exception
            ' Any failure, such as an unwritable path, is reported in a message box and not
            ' rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            ' sf stays Nothing only if the dialog could not be created, so the check avoids
            ' calling Dispose on Nothing.
            If (sf IsNot Nothing) Then sf.Dispose()
        End Try
    End Sub
End Class
