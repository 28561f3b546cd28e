' Part of the SQL Server Express stand-in: turns the few T-SQL forms that the service's SQL and
' schema use into SQLite's; everything else passes through as it is.
Imports System.Globalization
Imports System.Text.RegularExpressions

Module TSql

    Private Const ISO_FORMAT As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private Const DATE_TEXT As String = "\d{1,4}[-/.]\d{1,2}[-/.]\d{1,4}(?:[ T]\d{1,2}:\d{2}(?::\d{2}(?:\.\d+)?)?(?:\s*[AP]M)?)?"
    Private Const OPTS As RegexOptions = RegexOptions.IgnoreCase

    Public Function Translate(ByVal Sql As String) As String
        Sql = Regex.Replace(Sql, "(\[?wgrdata\]?\.)?\[?dbo\]?\.", "", OPTS)
        Sql = Regex.Replace(Sql, "\bINT\s+IDENTITY\s*\(\s*1\s*,\s*1\s*\)", "INTEGER", OPTS)
        ' Convert(varchar, x, 21): yyyy-mm-dd hh:mi:ss.mmm
        Sql = Regex.Replace(Sql, "\bConvert\s*\(\s*n?varchar(?:\s*\(\s*\d+\s*\))?\s*,\s*([^,()]+?)\s*,\s*21\s*\)", "strftime('%Y-%m-%d %H:%M:%f', $1)", OPTS)
        ' Cast(x as DECIMAL(p,s)): x rounded to s decimals
        Sql = Regex.Replace(Sql, "\bCast\s*\(\s*([^()]+?)\s+as\s+DECIMAL\s*\(\s*\d+\s*,\s*(\d+)\s*\)\s*\)", "printf('%.$2f', $1)", OPTS)
        ' SELECT TOP n ...: SELECT ... LIMIT n
        Dim Top As Match = Regex.Match(Sql, "^(\s*SELECT\s+)TOP\s*\(?\s*(\d+)\s*\)?\s+", OPTS)
        If Top.Success Then Sql = Top.Groups(1).Value & Sql.Substring(Top.Length).TrimEnd(" "c, ";"c, vbCr, vbLf, vbTab) & " LIMIT " & Top.Groups(2).Value
        ' date text, as the stored datetime text
        Return Regex.Replace(Sql, "'(" & DATE_TEXT & ")'", Function(m) "'" & CStr(Normalize(m.Groups(1).Value)) & "'", OPTS)
    End Function

    ''' <summary>
    ''' Date text, in the local culture or as ISO, becomes yyyy-MM-dd HH:mm:ss.fff, the form in which
    ''' datetime columns are kept; other values stay as they are.
    ''' </summary>
    Public Function Normalize(ByVal Value As Object) As Object
        If TypeOf Value Is Date Then Return CDate(Value).ToString(ISO_FORMAT, CultureInfo.InvariantCulture)
        Dim Text As String = TryCast(Value, String)
        If Text Is Nothing OrElse Not Regex.IsMatch(Text, "^" & DATE_TEXT & "$", OPTS) Then Return Value
        Dim Moment As Date
        If Date.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, Moment) OrElse Date.TryParse(Text, CultureInfo.InvariantCulture, DateTimeStyles.None, Moment) Then
            Return Moment.ToString(ISO_FORMAT, CultureInfo.InvariantCulture)
        End If
        Return Value
    End Function

End Module
