Imports System.IO
Imports System.Text
Imports SAPStudio.Utils

''' <summary>
''' Tests SSATextRip in two ways. It runs the built executable on temporary subtitle files and
''' checks the exit code, the bytes on standard output and the messages on standard error. It also
''' calls Utils.DetectEncoding and SSATextRip.Filter.ExecuteFilters directly on byte arrays and on
''' in-memory lines.
''' </summary>
Public Class SSATextRipTests

    ''' <summary>
    ''' The three dialogues differ in style, actor, layer and start time for the filters. The first
    ''' has override blocks, the second is non-ASCII for the encoding tests, and the third carries a
    ''' literal \N.
    ''' </summary>
    Private Const Subtitle As String = "[Script Info]" & vbLf & "Title: test" & vbLf & vbLf & "[Events]" & vbLf &
        "Format: Layer, Start, End, Style, Name, MarginL, MarginR, MarginV, Effect, Text" & vbLf &
        "Dialogue: 0,0:00:01.00,0:00:03.50,Default,,0,0,0,,{\i1}Hello{\i0}, world" & vbLf &
        "Dialogue: 0,0:00:04.00,0:00:06.00,Sign,Bob,0,0,0,,日本語テキスト" & vbLf &
        "Dialogue: 1,0:00:07.00,0:00:08.00,Default,Ann,0,0,0,,Third\Nline" & vbLf

    ''' <summary>
    ''' The file is quoted and the extra arguments follow it; the locale reaches the child through
    ''' LC_ALL.
    ''' </summary>
    Private Shared Function Rip(ByVal file As String, ByVal args As String, Optional ByVal locale As String = "C.UTF-8") As (Code As Integer, Out As Byte(), Err As String)
        Return Run(Path.Combine(BinDir, "SSATextRip.exe"), String.Format("""{0}"" {1}", file, args), locale)
    End Function

    Private Shared Function Save(ByVal content As String, ByVal enc As Encoding) As String
        Dim file As String = Path.Combine(NewDir(), "test.ass")
        IO.File.WriteAllText(file, content, enc)
        Return file
    End Function

    <Fact>
    Public Sub RipWritesEachDialogueTextWithoutOverrideBlocks()
        ' UTF-8 with no mark forces DetectEncoding down to the strict-decode path. The expected
        ' output has the {…} blocks removed, keeps \N as text, and puts each dialogue on its own
        ' line ending in LF.
        Dim r = Rip(Save(Subtitle, New UTF8Encoding(False)), "")
        Assert.Equal(0, r.Code)
        Assert.Equal("Hello, world" & vbLf & "日本語テキスト" & vbLf & "Third\Nline" & vbLf, Encoding.UTF8.GetString(r.Out))
        Assert.Contains("3 lines are written", r.Err)
    End Sub

    <Fact>
    Public Sub InputEncodingIsDetectedOrNamed()
        ' Encoding.Unicode writes its mark, so UTF-16 is found without -e; the Shift-JIS file has
        ' no mark and is read by naming the encoding.
        Assert.Contains("日本語テキスト", Encoding.UTF8.GetString(Rip(Save(Subtitle, Encoding.Unicode), "").Out))
        Dim sjis As String = Save(Subtitle, Encoding.GetEncoding("SHIFT-JIS"))
        Assert.Contains("日本語テキスト", Encoding.UTF8.GetString(Rip(sjis, "-e:SHIFT-JIS").Out))
        Dim r = Rip(sjis, "-e:NOPE")
        Assert.Equal(1, r.Code)
        Assert.Contains("Error: Unknown encoding", r.Err)
    End Sub

    <Fact>
    Public Sub FiltersRunInOrderAndErrorsEndTheRun()
        Dim file As String = Save(Subtitle, Encoding.UTF8)
        ' Trace: "i,style,=,default" adds dialogues 1 and 3 with a case-insensitive match, then
        ' "r,text,contains,WORLD" removes dialogue 1, leaving "Third\Nline".
        Dim r = Rip(file, "i,style,=,default r,text,contains,WORLD")
        Assert.Equal(0, r.Code)
        Assert.Equal("Third\Nline" & vbLf, Encoding.UTF8.GetString(r.Out))
        ' With CRLF line ends "endswith,world" still matches dialogue 1, so the line end is not
        ' part of the text being compared.
        r = Rip(Save(Subtitle.Replace(vbLf, vbCrLf), Encoding.UTF8), "i,text,endswith,world")
        Assert.Equal("Hello, world" & vbLf, Encoding.UTF8.GetString(r.Out))
        r = Rip(file, "i,style,=,nothing")
        Assert.Equal(1, r.Code)
        Assert.Contains("Error: Filters removed all lines", r.Err)
        r = Rip(file, "i,style")
        Assert.Equal(1, r.Code)
        Assert.Contains("Error: Syntax error: i,style", r.Err)
    End Sub

    <Fact>
    Public Sub UsageAndInputErrorsExitWithOne()
        ' With no arguments the tool prints its usage, which lists verbs and operators, and exits
        ' with 1.
        Dim r = Run(Path.Combine(BinDir, "SSATextRip.exe"), "")
        Assert.Equal(1, r.Code)
        Assert.Contains("i - Add lines that matches the condition to result", r.Err)
        Assert.Contains("between", r.Err)
        r = Rip("/nonexistent.ass", "")
        Assert.Equal(1, r.Code)
        Assert.Contains("does not exist", r.Err)
        r = Rip(Save("[Script Info]" & vbLf, Encoding.UTF8), "")
        Assert.Equal(1, r.Code)
        Assert.Contains("Error: Not a valid SSA/ASS file", r.Err)
    End Sub

    <Fact>
    Public Sub TextTheConsoleCannotHoldIsWrittenAsUtf8WithMark()
        ' Under the "C" locale the Japanese text cannot be written, so the output switches to
        ' UTF-8 with a mark: 3 mark bytes plus the 5 bytes of "Hello" make the 8 checked.
        Dim r = Rip(Save(Subtitle, Encoding.UTF8), "", "C")
        Assert.Equal(0, r.Code)
        Assert.Equal(New UTF8Encoding(True).GetPreamble().Concat(Encoding.UTF8.GetBytes("Hello")), r.Out.Take(8))
        Assert.Contains("Warning: Some characters can't be encoded", r.Err)
    End Sub

    <Fact>
    Public Sub DetectEncodingReadsMarksThenUtf8ThenDefault()
        For Each enc As Encoding In {Encoding.UTF8, Encoding.Unicode, Encoding.BigEndianUnicode}
            ' Each encoding's mark followed by ASCII text must be recognized from the mark alone.
            Assert.Equal(enc.CodePage, Utils.DetectEncoding(enc.GetPreamble().Concat(enc.GetBytes("Dialogue")).ToArray()).CodePage)
        Next
        Assert.Equal(Encoding.UTF8.CodePage, Utils.DetectEncoding(Encoding.UTF8.GetBytes("Dialogue: é")).CodePage)
        ' These bytes carry no mark and fail the strict UTF-8 decode, so the same Encoding.Default
        ' instance must come back.
        Assert.Same(Encoding.Default, Utils.DetectEncoding(New Byte() {&HC4, &HE3, &HBA, &HC3}))
    End Sub

    ''' <summary>
    ''' The keys are the field names that filters address; endtime is fixed because no case here
    ''' filters on it.
    ''' </summary>
    Private Shared Function Line(ByVal style As String, ByVal start As String, ByVal text As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"layer", "0"}, {"starttime", start}, {"endtime", "0:00:09.00"}, {"style", style}, {"actor", ""}, {"effect", ""}, {"text", text}}
    End Function

    Private Shared Function Filtered(ByVal filters As String) As String
        Dim source As New List(Of Dictionary(Of String, String)) From {Line("Default", "0:00:01.00", "Hello World"), Line("Sign", "0:00:05.00", "Sign text"), Line("Default", "0:00:07.00", "bye")}
        Dim result As New List(Of Dictionary(Of String, String))
        ' Filters are split on "|" and applied in order to the three lines, and the result keeps
        ' the order in which lines were added.
        SSATextRip.Filter.ExecuteFilters(filters.Split("|"c), source, result)
        Return String.Join("|", result.Select(Function(d) d("text")))
    End Function

    <Theory>
    <InlineData("i,style,=,DEFAULT", "Hello World|bye")>
    <InlineData("e,style,!=,sign|i,text,contains,WORLD", "Sign text|Hello World")>
    <InlineData("i,text,beginswith,|r,text,endswith,XT", "Hello World|bye")>
    <InlineData("i,layer,=,0|k,starttime,between,0:00:01.00,0:00:07.00", "Sign text")>
    <InlineData("k,style,=,Default|i,style,=,Sign", "Sign text")>
    Public Sub VerbsAndOperators(ByVal filters As String, ByVal expected As String)
        Assert.Equal(expected, Filtered(filters))
    End Sub

    <Theory>
    <InlineData("i,style,=", "Syntax error: i,style,=")>
    <InlineData("I,style,=,a", "Invalid verb: I (I,style,=,a)")>
    <InlineData("i,font,=,a", "Invalid field name: font (i,font,=,a)")>
    <InlineData("i,style,like,a", "Invalid operator: like (i,style,like,a)")>
    <InlineData("i,starttime,between,0:00:01.00", "Operand of this operator must be two timecodes separated by "",""")>
    <InlineData("i,style,between,0:00:01.00,0:00:02.00", "Field that this operator applies to must be a timecodes")>
    <InlineData("i,starttime,between,0:00:01.00,later", "Invalid timecode in the operand")>
    Public Sub FilterErrors(ByVal filters As String, ByVal message As String)
        ' Any exception type is accepted, but its message must match exactly.
        Assert.Equal(message, Assert.ThrowsAny(Of Exception)(Function() Filtered(filters)).Message)
    End Sub

End Class
