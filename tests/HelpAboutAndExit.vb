''' <summary>
''' Checks Form1's Help, About and Exit menu items through the UI helpers. Each test starts a fresh
''' form with Start and clicks a menu item by its field name. It then reads the result from the
''' FormColumnNames window that Help opens, from the captured message box texts, or from whether the
''' form was disposed.
''' </summary>
Public Class HelpAboutAndExit
    <Fact>
    Public Sub HelpWindowShowsHelpAndColumnNames()
        Using f = Start()
            Click(f, "HelpToolStripMenuItem1")
            ' Single fails if the Help item opened no column-name window or more than one.
            Dim help = Application.OpenForms.OfType(Of FormColumnNames).Single()
            Dim text = CType(Member(help, "tx_ColumnNames"), TextBox).Text
            Assert.Contains("The only mandatory column is the 'path'", text)
            ' The newlines on both sides make the match hold only for whole lines, so
            ' tartist_played and start must each appear as a line of their own, in this order.
            Assert.Contains(Environment.NewLine & "tartist_played" & Environment.NewLine & "start" & Environment.NewLine, text)
            help.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HelpWindowExportsColumnNamesAndCloses()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "column-names.csv")
        ' Deleting any file left by an earlier run means ReadAllBytes below can only pass if the
        ' export wrote the file again.
        IO.File.Delete(path)
        Using f = Start()
            Click(f, "HelpToolStripMenuItem1")
            Dim help = Application.OpenForms.OfType(Of FormColumnNames).Single()
            Click(help, "but_Export", file:=path)
            Dim bytes = IO.File.ReadAllBytes(path)
            ' FF FE is the UTF-16 little-endian byte order mark, so the rest is decoded with
            ' Encoding.Unicode starting after those two bytes.
            Assert.Equal({&HFF, &HFE}, bytes.Take(2).Select(Function(b) CInt(b)))
            Dim line = Text.Encoding.Unicode.GetString(bytes, 2, bytes.Length - 2)
            Assert.StartsWith("""ID"",""path"",", line)
            Assert.EndsWith(",""fade_in"",""fade_out""", line)
            Click(help, "but_Close")
            Assert.True(help.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramName()
        Using f = Start()
            Click(f, "AboutToolStripMenuItem")
            Assert.StartsWith("CSV Tracks Updater Utility", Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        ' There is no Using block here because Exit must dispose the form by itself, which is what
        ' the assertion checks.
        Dim f = Start()
        Click(f, "ExitToolStripMenuItem")
        Assert.True(f.IsDisposed)
    End Sub
End Class
