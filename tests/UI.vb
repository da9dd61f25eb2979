Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's windows as a user would: opens Form1, clicks its menu items, answers the message
''' boxes and file dialogs that they open, and waits for the file check to finish.
''' </summary>
Module UI
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public Messages As New List(Of String)
    Private reply As DialogResult
    Private replyFile As String

    ''' <summary>Shows a new Form1, which loads the column names from the stand-in database.</summary>
    Function Start() As Form1
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Messages.Clear()
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>A member of the form (field or WithEvents control), private ones included.</summary>
    Function Member(owner As Object, name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p = owner.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(owner, Nothing)
        Return owner.GetType().GetField(name, flags).GetValue(owner)
    End Function

    ''' <summary>Clicks a menu item or button while answering message boxes with reply and file dialogs with file.</summary>
    Sub Click(owner As Object, name As String, Optional reply As DialogResult = DialogResult.OK, Optional file As String = Nothing)
        UI.reply = reply
        replyFile = file
        Using t As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, AddressOf Answer
            t.Start()
            Dim item = Member(owner, name)
            If TypeOf item Is ToolStripItem Then CType(item, ToolStripItem).PerformClick() Else CType(item, Button).PerformClick()
            While TypeOf owner Is Form1 AndAlso CType(Member(owner, "BackgroundWorker1"), ComponentModel.BackgroundWorker).IsBusy
                Application.DoEvents()
            End While
            Application.DoEvents()
        End Using
    End Sub

    ''' <summary>Opens path with File > Open.</summary>
    Sub Open(f As Form1, path As String, Optional reply As DialogResult = DialogResult.OK)
        Click(f, "OpenToolStripMenuItem", reply, path)
    End Sub

    ''' <summary>Writes a CSV file in the temp folder and returns its path.</summary>
    Function Csv(name As String, ParamArray lines As String()) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
        File.WriteAllLines(path, lines)
        Return path
    End Function

    Function Table(f As Form1) As DataTable
        Return CType(Member(f, "tbl"), DataTable)
    End Function

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
            Select Case w.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(Member(w, "msgbox_text")))
                    w.DialogResult = reply
                Case "DialogForm"
                    Dim boxes = Controls(w).OfType(Of ComboBox).Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    boxes.First().Text = replyFile
                    Controls(w).OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
            End Select
        Next
    End Sub

    Private Function Controls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function
End Module
