''' <summary>Tests that read and write the stand-in database: loading, opening, editing and updating.</summary>
Public Class Tracks
    ''' <summary>
    ''' Reads one songs row straight from the database, so tests check what Update stored rather
    ''' than the form's table. Rows(0) throws if no row has that ID.
    ''' </summary>
    Private Shared Function Song(id As Integer) As DataRow
        Dim ds As New DataSet
        Call New MysqlClass().MysqlQuery("SELECT * FROM `songs` WHERE `ID`=" & id, ds)
        Return ds.Tables(0).Rows(0)
    End Function

    <Fact>
    Public Sub LoadListsDatabaseAndCueColumns()
        Using f = Start()
            ' Assert.Equal compares in sequence, so FieldList must hold exactly these names in
            ' exactly this order.
            Assert.Equal({"ID", "path", "artist", "title", "album", "cue_times", "duration", "date_played", "artist_played", "start_date", "end_date", "tdate_played", "tartist_played",
                          "start", "intro", "loop_in", "loop_out", "hook_in", "hook_out", "next_start", "outro", "end", "fade_in", "fade_out"},
                         CType(Member(f, "FieldList"), List(Of String)))
        End Using
    End Sub

    <Fact>
    Public Sub OpenMatchesRowsByFileNameAndMarksMissingOnes()
        Using f = Start()
            ' The first row names only a file, yet the next assertion expects a full database
            ' path, so rows are matched by file name. The second row's file is reported as not
            ' found.
            Open(f, Csv("open.csv", "path,title,intro", "Second Song.mp3,A,5", "D:\Other\Missing.mp3,B,3"))
            Dim tbl = Table(f)
            Assert.Equal("C:\Music\Second Song.mp3", tbl.Rows(0)("path"))
            Assert.Equal("2", tbl.Rows(0)("found"))
            Assert.Equal("&sta=0.5&int=12.5&xta=180.25&end=185&fin=0&fou=4", tbl.Rows(0)("old_cue_times"))
            Assert.Equal("0", tbl.Rows(1)("found"))
            Dim grid = CType(Member(f, "dt_Results"), DataGridView)
            ' Only the row that was not found is painted red, and the hidden found column carries
            ' the match result.
            Assert.Equal(Drawing.Color.Red, grid.Rows(1).DefaultCellStyle.ForeColor)
            Assert.NotEqual(Drawing.Color.Red, grid.Rows(0).DefaultCellStyle.ForeColor)
            Assert.False(grid.Columns("found").Visible)
            Assert.Equal("Warning: not found in database 1 files!", CType(Member(f, "lbStatus"), ToolStripStatusLabel).Text)
            Assert.Empty(Messages)

            ' A second Open with every file matched replaces the warning in the status bar.
            Open(f, Csv("open.csv", "path,intro", "Third Song.wav,5"))
            Assert.Equal("Found all files in the database.", CType(Member(f, "lbStatus"), ToolStripStatusLabel).Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenReportsColumnErrors()
        Using f = Start()
            ' Yes answers the unknown-column message, and a FormColumnNames window is then open.
            ' It is closed so that later steps in this test do not run with it still showing.
            Open(f, Csv("bad.csv", "path,bogus,start", "First Song.mp3,x,1"), DialogResult.Yes)
            Assert.StartsWith("Unknown column name 'bogus'", Messages.Single())
            Application.OpenForms.OfType(Of FormColumnNames).Single().Close()

            ' Messages keeps growing within one test, so each later case checks only the newest
            ' text.
            Open(f, Csv("bad.csv", "title,start", "A,1"))
            Assert.StartsWith("The selected file doesn't contain the path column", Messages.Last())
            Open(f, Csv("bad.csv", "path,start,cue_times", "First Song.mp3,1,&sta=1"))
            Assert.StartsWith("The selected file contains both separate cue data and cue_times column.", Messages.Last())
            Open(f, Csv("bad.csv", "path,title", "First Song.mp3,A"))
            Assert.Equal("The selected file doesn't contain any cue data information", Messages.Last())
        End Using
    End Sub

    <Fact>
    Public Sub SeparatorReloadsTheFile()
        Using f = Start()
            ' Choosing a separator before any file is open gives a message instead of reloading.
            Click(f, "TabToolStripMenuItem")
            Assert.Equal("Please select a valid text or csv file.", Messages.Single())
            ' With tab as the separator, the comma inside "A, B" stays part of the title.
            Dim path = Csv("separated.csv", "path" & vbTab & "title" & vbTab & "start", "First Song.mp3" & vbTab & "A, B" & vbTab & "1")
            Open(f, path)
            Assert.Equal("A, B", Table(f).Rows(0)("title"))

            ' The same path is rewritten with semicolons before Semicolon is chosen, so the new
            ' title proves the file was read again. Assert.Single shows that the reload raised no
            ' message.
            IO.File.WriteAllLines(path, {"path;title;start", "First Song.mp3;C, D;1"})
            Click(f, "SemicolonToolStripMenuItem")
            Assert.True(CType(Member(f, "SemicolonToolStripMenuItem"), ToolStripMenuItem).Checked)
            Assert.False(CType(Member(f, "TabToolStripMenuItem"), ToolStripMenuItem).Checked)
            Assert.Equal("C, D", Table(f).Rows(0)("title"))
            Assert.Single(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub HeaderMenuDeletesColumnAndRow()
        Using f = Start()
            Open(f, Csv("delete.csv", "path,title,start", "First Song.mp3,A,1", "Second Song.mp3,B,2"))
            Dim grid = CType(Member(f, "dt_Results"), DataGridView)
            ' Mono's grid raises CellMouseDown for cells only, so the header clicks go to the form's handler directly.
            Dim mouseDown = GetType(Form1).GetMethod("dt_Results_CellMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

            ' Column index 1 with row index -1 is a click on a column header; the arguments at the
            ' later call, -1 and 1, are a click on a row header.
            mouseDown.Invoke(f, {grid, New DataGridViewCellMouseEventArgs(1, -1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
            Assert.Same(Member(f, "ContextMenuStrip1"), grid.ContextMenuStrip)
            ' Selection is set by hand because the invoked handler gets no real mouse input.
            grid.Columns(1).Selected = True
            Click(f, "DeleteColumnToolStripMenuItem")
            Assert.False(Table(f).Columns.Contains("title"))

            mouseDown.Invoke(f, {grid, New DataGridViewCellMouseEventArgs(-1, 1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
            grid.Rows(1).Selected = True
            Click(f, "DeleteRowToolStripMenuItem")
            Assert.Equal("C:\Music\First Song.mp3", Table(f).Rows.Cast(Of DataRow).Single()("path"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateMergesSeparateCuesWithTheOldOnes()
        Using f = Start()
            ' Only separate cue columns are given. In the expected cue_times, sta and xta carry
            ' the new values 2 and 190, while end, fin and fou appear as well.
            Open(f, Csv("cues.csv", "path,start,next_start", "First Song.mp3,2,190"))
            Click(f, "UpdateDatabaseToolStripMenuItem")
            Assert.Equal("Operation was completed.", Messages.Single())
            Assert.Equal("&sta=2&xta=190&end=210&fin=0&fou=3", Song(1)("cue_times"))
            Assert.Equal(188.0, Song(1)("duration"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateWithFadeColumnsOnlyKeepsTheOtherCues()
        Using f = Start()
            ' The fade_in value from the file ends up as the fin entry in the stored cue_times.
            Open(f, Csv("fades.csv", "path,fade_in", "Fourth Song.mp3,2.5"))
            Click(f, "UpdateDatabaseToolStripMenuItem")
            Assert.Equal("Operation was completed.", Messages.Single())
            Assert.Equal("&sta=1&xta=200&end=210&fin=2.5&fou=3", Song(4)("cue_times"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateWritesCueTimesPlainAndDateColumns()
        Using f = Start()
            ' The quote and backslash in the title pass through QueryFix escaping, and the date
            ' text must be stored as a DateTime. The second row names a file that is not in the
            ' database.
            Open(f, Csv("plain.csv", "path,title,cue_times,date_played", "Third Song.mp3,Don't \ Stop,&sta=0.5&xta=150&end=152,2024/03/05 10:20", "Missing.mp3,Nope,&sta=1,2024-01-01"))
            Click(f, "UpdateDatabaseToolStripMenuItem")
            ' The missing file gets its own message, and the update still goes on to report
            ' completion.
            Assert.Equal({"File not found! Missing.mp3", "Operation was completed."}, Messages)
            Dim track = Song(3)
            Assert.Equal("Don't \ Stop", track("title"))
            Assert.Equal("&sta=0.5&xta=150&end=152", track("cue_times"))
            Assert.Equal(New DateTime(2024, 3, 5, 10, 20, 0), track("date_played"))
            Assert.Equal(150.0, track("duration"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRefusesWithoutFileOrWithErrors()
        Using f = Start()
            Click(f, "UpdateDatabaseToolStripMenuItem")
            Assert.Equal("Please open a .csv file first!", Messages.Single())
            ' No declines the unknown-column prompt, so the loaded file keeps its error and Update
            ' refuses it.
            Open(f, Csv("errors.csv", "path,bogus,title", "First Song.mp3,x,Changed"), DialogResult.No)
            Click(f, "UpdateDatabaseToolStripMenuItem")
            Assert.Equal("The selected file contains errors. Please fix them first!", Messages.Last())
            ' Update clicked while Open still looks the rows up does nothing.
            AddHandler CType(Member(f, "BackgroundWorker1"), ComponentModel.BackgroundWorker).ProgressChanged, Sub() Click(f, "UpdateDatabaseToolStripMenuItem")
            Open(f, Csv("busy.csv", "path,title,start", "First Song.mp3,Changed,1"))
            Assert.Equal(4, Messages.Count)
            ' The title from the file never reaches the database, because the Update clicks
            ' arrived while the worker was still busy.
            Assert.NotEqual("Changed", Song(1)("title"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenAndUpdateWithAnEmptySongsTableFindNoFile()
        Dim sq As New MysqlClass
        ' Swaps the songs table for an empty copy with the same structure. Finally restores the
        ' original even when an assertion fails, and tests never run in parallel, so no other test
        ' sees the empty table.
        sq.SQLInsert("RENAME TABLE `songs` TO `songs_kept`; CREATE TABLE `songs` LIKE `songs_kept`;")
        Try
            Using f = Start()
                Open(f, Csv("empty.csv", "path,start", "First Song.mp3,1"))
                Assert.Equal("Warning: not found in database 1 files!", CType(Member(f, "lbStatus"), ToolStripStatusLabel).Text)
                Click(f, "UpdateDatabaseToolStripMenuItem")
                Assert.Equal({"File not found! First Song.mp3", "Operation was completed."}, Messages)
            End Using
        Finally
            sq.SQLInsert("DROP TABLE `songs`; RENAME TABLE `songs_kept` TO `songs`;")
        End Try
    End Sub
End Class
