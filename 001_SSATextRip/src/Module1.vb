' Command-line entry point that reads an SSA/ASS file, decodes its bytes, and uses ParseSSA to
' pull each Dialogue line into a field dictionary. It optionally narrows those lines with Filter,
' strips brace blocks from each text field, and writes one line per entry to standard output.
' Banner, status and errors go to standard error through Info and Err, so standard output carries
' only the extracted text. Main returns 0 on success and 1 on any error.
Imports System
Imports System.IO
Imports System.Text

Imports SAPStudio.Utils
Imports System.Text.RegularExpressions

Module Module1

    Public Function Main(ByVal args() As String) As Integer
        Info("SSA/ASS Text Ripper {0}", My.Application.Info.Version.ToString())
        Info("by QuaveNex (http://www.quavenex.net)")
        Info("")

        If args.Length = 0 Then
            Usage()
            Return 1
        End If

        If Not File.Exists(args(0)) Then
            Err("File ""{0}"" does not exist", args(0))
            Return 1
        End If

        ' Index of the first filter argument. The -e: switch is recognised only directly after the
        ' file name.
        Dim nextArg As Integer = 1
        Dim inputEncoding As Encoding = Nothing

        If args.Length > 1 AndAlso args(1).ToLower().StartsWith("-e:") Then
            Try
                ' "-e:utf-8" passes "utf-8" to GetEncoding, which throws for names it does not
                ' know.
                inputEncoding = Encoding.GetEncoding(args(1).Substring(3))
            Catch ex As Exception
                Err("Unknown encoding ""{0}""", args(1).Substring(3))
                Return 1
            End Try
            nextArg += 1
        End If

        Info("Input: {0}", args(0))
        Dim source As Byte() = File.ReadAllBytes(args(0))
        If inputEncoding Is Nothing Then inputEncoding = Utils.DetectEncoding(source)
        Dim content As String = inputEncoding.GetString(source)
        Dim parsed As List(Of Dictionary(Of String, String)) = ParseSSA(content)

        If parsed.Count = 0 Then
            Err("Not a valid SSA/ASS file")
            Return 1
        End If

        Dim filtered As List(Of Dictionary(Of String, String))

        ' With no filter arguments, every parsed line is output.
        If args.Length <= nextArg Then
            filtered = parsed
        Else
            filtered = New List(Of Dictionary(Of String, String))
            Try
                ' Each command-line argument is one filter, so a filter containing spaces must be
                ' quoted as a single argument. The join-and-split with RemoveEmptyEntries drops
                ' empty arguments.
                Filter.ExecuteFilters(String.Join("|||||", args, nextArg, args.Length - nextArg).Split(New String() {"|||||"}, StringSplitOptions.RemoveEmptyEntries), parsed, filtered)
                If filtered.Count = 0 Then
                    Err("Filters removed all lines")
                    Return 1
                End If
            Catch ex As Exception
                Err(ex.Message)
                Return 1
            End Try
        End If

        ' Removes override blocks: "{\i1}Hi{\i0}" becomes "Hi". Empty "{}" is left in place,
        ' because the pattern needs at least one character.
        Dim re As New Regex("\{[^\{\}]+\}", RegexOptions.Multiline Or RegexOptions.Compiled)
        Dim textLines As Integer = 0
        Dim sw As New StringWriter()
        For Each d As Dictionary(Of String, String) In filtered
            sw.WriteLine(re.Replace(d("text"), ""))
            textLines += 1
        Next

        Dim outputString As String = sw.ToString()

        ' The console encoding is cloned so that its fallback can be replaced. The exception
        ' fallback makes unencodable characters throw instead of being silently substituted.
        Dim output As Encoding = DirectCast(Console.OutputEncoding.Clone(), Encoding)
        output.EncoderFallback = New EncoderExceptionFallback()
        Using o As Stream = Console.OpenStandardOutput()
            Dim data As Byte()
            Try
                data = output.GetBytes(outputString)
            Catch ex As EncoderFallbackException
                Info("Warning: Some characters can't be encoded in the active code page, using UTF-8 instead.")
                ' UTF-8 with a byte order mark. The preamble is written before the data so readers
                ' can detect the switch.
                output = New UTF8Encoding(True)
                data = output.GetBytes(outputString)
                Dim preamble As Byte() = output.GetPreamble()
                o.Write(preamble, 0, preamble.Length)
            End Try
            ' Bytes go straight to the standard output stream, so Console.Out's own encoder is
            ' bypassed.
            o.Write(data, 0, data.Length)
        End Using

        Info("{0} lines are written", textLines)
        Info("")
        Return 0

    End Function

    Private Sub Usage()
        Info("Usage:")
        Info("{0} <SSA/ASS file> [-e:encoding] [filter1 [filter2] ...]", My.Application.Info.AssemblyName)
        Info("If no filters are specified, All lines will be outputted.")
        Info("")
        Info("Filter syntax:")
        Info("{verb},{field},{operator},{value}")
        Info("")
        Info("Verbs:")
        For Each kvp As KeyValuePair(Of String, String) In Filter.GetVerbList()
            Info("{0} - {1}", kvp.Key, kvp.Value)
        Next
        Info("")
        Info("Available fields:")
        Info("layer")
        Info("starttime")
        Info("endtime")
        Info("style")
        Info("actor")
        Info("effect")
        Info("text")
        Info("")
        Info("Available operators:")
        For Each s As String In Filter.GetOperatorList()
            Info(s)
        Next
        Info("Note: between can only be applied to starttime and endtime. Use "","" to separate two time values.")
        Info("")
        Info("Example:")
        Info("{0} test.ass i,style,=,default", My.Application.Info.AssemblyName)
    End Sub

    ''' <summary>
    ''' All diagnostics go to standard error, keeping standard output for text only.
    ''' </summary>
    Public Sub Info(ByVal s As String)
        Console.Error.WriteLine(s)
    End Sub

    Public Sub Info(ByVal s As String, ByVal ParamArray p() As Object)
        Console.Error.WriteLine(s, p)
    End Sub

    ''' <summary>
    ''' Does no formatting, so braces in messages such as exception text are printed literally.
    ''' </summary>
    Public Sub Err(ByVal s As String)
        Console.Error.WriteLine("Error: {0}", s)
    End Sub

    Public Sub Err(ByVal s As String, ByVal ParamArray p() As Object)
        Console.Error.WriteLine("Error: {0}", String.Format(s, p))
    End Sub

    Public Function ParseSSA(ByVal content As String) As List(Of Dictionary(Of String, String))
        ' Built once per process because it is Static. Anything before the layer digits is
        ' skipped, and the three margin numbers are matched but not captured. Text runs to the end
        ' of the line, less the carriage return of a Windows line end, so
        ' "Dialogue: 0,0:00:01.00,0:00:03.50,Default,,0,0,0,,Hello, world" gives layer "0" and text
        ' "Hello, world".
        Static linePattern As New Regex("^Dialogue:[^,]*?(?<layer>\d+),(?<starttime>\d{1,2}:\d{2}:\d{2}\.\d{2}),(?<endtime>\d{1,2}:\d{2}:\d{2}\.\d{2}),(?<style>[^,]*),(?<actor>[^,]*),\d+,\d+,\d+,(?<effect>[^,]*),(?<text>.+?)\r?$", RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.ExplicitCapture Or RegexOptions.Compiled)

        Dim result As New List(Of Dictionary(Of String, String))

        Dim matches As MatchCollection = linePattern.Matches(content)
        ' An empty list is what Main treats as not being a valid SSA/ASS file.
        If matches.Count = 0 Then
            Return result
        End If

        For Each m As Match In matches
            Dim d As New Dictionary(Of String, String)
            ' Keys are the group names, including "0" for the whole match, so every dictionary
            ' holds the same eight keys.
            For i As Integer = 0 To m.Groups.Count - 1
                d.Add(linePattern.GroupNameFromNumber(i), m.Groups(i).Value)
            Next
            result.Add(d)
        Next

        Return result
    End Function

End Module
