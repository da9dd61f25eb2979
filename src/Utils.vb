Imports System.Configuration
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.CompilerServices

''' <summary>
''' Settings, connection values and the small helpers that Form1 uses.
''' </summary>
Public Module Utils
    ' Connection settings: set by Form1_Load, read by MysqlClass.
    Public db_Server As String
    Public db_Name As String
    Public db_User As String
    Public db_Pass As String
    Public SSL As Boolean

    ''' <summary>Returns the appSettings value of name from the program's .config file, or defaultValue.</summary>
    Public Function GetSetting(name As String, defaultValue As String) As String
        Dim value As String = ConfigurationManager.AppSettings(name)
        If value Is Nothing Then Return defaultValue
        Return value
    End Function

    ''' <summary>Escapes backslashes and single quotes so that text can stand inside a quoted SQL string.</summary>
    Public Function QueryFix(text As String) As String
        Return text.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' The number after "&amp;key=" in a cue string such as "&amp;sta=0.2&amp;xta=244.2&amp;end=251",
    ''' read with the dot as decimal separator, or -1 where the key is absent.
    ''' </summary>
    Public Function SplitSongCue(cueString As String, key As String) As Double
        Dim tag As String = "&" & key & "="
        Dim pos As Integer = cueString.IndexOf(tag, StringComparison.Ordinal)
        Dim value As Double
        If pos < 0 OrElse Not Double.TryParse(cueString.Substring(pos + tag.Length).Split("&"c)(0), NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
            Return -1
        End If
        Return value
    End Function

    ''' <summary>Turns the grid's protected double buffering on or off.</summary>
    <Extension()>
    Public Sub DoubleBuffered(grid As DataGridView, setting As Boolean)
        GetType(DataGridView).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(grid, setting, Nothing)
    End Sub
End Module
