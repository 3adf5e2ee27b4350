Imports System.IO
Imports System.Text
Imports FontSubsetGUI

''' <summary>
''' Runs the whole Proceed pipeline on real files and checks what it leaves behind. The static
''' constructor puts the build output and the stubs directory ahead of PATH so that Form1 can start
''' the tools by name. Each test fills the form, presses Proceed and lets Answer close the message
''' box that ends the run. It then reads the new font's characters or family name back with
''' fontTools, or reads the rewritten subtitles or the log. Every test instance gets its own
''' temporary directory, and the new font's path also names its log, newFont &amp; ".log".
''' </summary>
Public Class ProceedTests

    ''' <summary>
    ''' Two dialogues: "ABC" on style Default, whose style line names the font, and "xyz" on style
    ''' "Sign Top" with an inline \fn override. The filter test keeps only the second, and the
    ''' renaming test expects both the style line and the override to be rewritten.
    ''' </summary>
    Private Const Subtitle As String = "[V4+ Styles]" & vbLf &
        "Style: Default,DejaVu Sans,20,&H00FFFFFF,&H000000FF,&H00000000,&H00000000,0,0,0,0,100,100,0,0,1,2,2,2,10,10,10,1" & vbLf &
        "[Events]" & vbLf &
        "Dialogue: 0,0:00:01.00,0:00:02.00,Default,,0,0,0,,ABC" & vbLf &
        "Dialogue: 0,0:00:02.00,0:00:03.00,Sign Top,,0,0,0,,{\fnDejaVu Sans}xyz" & vbLf

    Private ReadOnly dir As String = NewDir()
    Private ReadOnly newFont As String = Path.Combine(dir, "new.ttf")

    ''' <summary>
    ''' A shared constructor runs once, before the first test in this class, so every Proceed sees
    ''' the same PATH.
    ''' </summary>
    Shared Sub New()
        ' As the README's start command does: SSATextRip and the stand-ins are found on PATH.
        Environment.SetEnvironmentVariable("PATH", BinDir & Path.PathSeparator & StubsDir & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Private Function Write(ByVal name As String, ByVal content As String) As String
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllText(file, content)
        Return file
    End Function

    Private Sub Fill(ByVal f As Form1, ByVal source As String, ByVal charList As String)
        Find(Of TextBox)(f, "txtSourceFont").Text = source
        Find(Of TextBox)(f, "txtNewFont").Text = newFont
        Find(Of TextBox)(f, "txtCharList").Text = charList
        ' File.WriteAllText writes UTF-8 with no mark, so the char lists and subtitles written by
        ' Write match this encoding.
        Find(Of ComboBox)(f, "cboEncoding").Text = "UTF-8"
    End Sub

    ''' <summary>Presses Proceed and returns the caption of the message box that ends it.</summary>
    Private Function Proceed(ByVal f As Form1) As String
        ' Answered.Single requires that exactly one modal window was answered by the time the
        ' click returns.
        Answer("OK")
        Find(Of Button)(f, "btnProceed").PerformClick()
        Return Answered.Single().Text
    End Function

    <Fact>
    Public Sub ProceedKeepsTheCharactersOfTheCharList()
        Using f As Form1 = ShowForm1()
            Fill(f, DejaVuSans, Write("chars.txt", "Hello, world! 日本"))
            Assert.Equal("Operation completed successfully", Proceed(f))
        End Using
        ' Trace: "Hello, world! 日本" reduces to the distinct characters sorted by code point, space
        ' ! , H d e l o r w; 日本 is missing from the expected result, so the subset keeps only
        ' characters the source font maps.
        Assert.Equal(" !,Hdelorw", FontChars(newFont))
    End Sub

    <Fact>
    Public Sub ProceedWithFilterKeepsTheFilteredLinesOnly()
        Using f As Form1 = ShowForm1()
            Fill(f, DejaVuSans, Write("subs.ass", Subtitle))
            Find(Of CheckBox)(f, "chkEnableFilter").Checked = True
            Find(Of TextBox)(f, "txtValue").Text = "Sign Top"
            Find(Of ComboBox)(f, "cboField").SelectedItem = "style"
            Assert.Equal("Operation completed successfully", Proceed(f))
        End Using
        ' Only the "Sign Top" dialogue passes the filter, and its override block does not count as
        ' text, so the font keeps just x, y and z.
        Assert.Equal("xyz", FontChars(newFont))
    End Sub

    <Fact>
    Public Sub RandomFontNameIsWrittenIntoTheAssociatedSubtitles()
        Dim output As String = Path.Combine(dir, "out.ass")
        Using f As Form1 = ShowForm1()
            Fill(f, DejaVuSans, Write("chars.txt", "xyz"))
            Find(Of CheckBox)(f, "chkRandomFN").Checked = True
            Answer(Write("subs.ass", Subtitle), output)
            Find(Of Button)(f, "btnAddAssocSubs").PerformClick()
            Assert.Equal("Operation completed successfully", Proceed(f))
        End Using
        Dim name As String = FamilyName(newFont)
        ' The random family name must differ from the source's, and both places in the output that
        ' named the font must now carry it.
        Assert.NotEqual("DejaVu Sans", name)
        Assert.Contains("Style: Default," & name & ",20,", File.ReadAllText(output))
        Assert.Contains("{\fn" & name & "}xyz", File.ReadAllText(output))
    End Sub

    <Fact>
    Public Sub RenamingErrorsReachTheLog()
        Using f As Form1 = ShowForm1()
            Fill(f, DejaVuSans, Write("chars.txt", "xyz"))
            Find(Of CheckBox)(f, "chkRandomFN").Checked = True
            Find(Of CheckBox)(f, "chkSaveLog").Checked = True
            ' The item goes straight into the list, pointing at a file that does not exist, so the
            ' renaming step fails; the caption must be "Error" and the log must name the file.
            Find(Of ListBox)(f, "lstAssocSubs").Items.Add(Path.Combine(dir, "missing.ass") & "::" & Path.Combine(dir, "out.ass"))
            Assert.Equal("Error", Proceed(f))
        End Using
        Assert.Contains("missing.ass", File.ReadAllText(newFont & ".log"))
    End Sub

    <Fact>
    Public Sub TtcSourceCutsTheChosenFontOfTheCollection()
        Using f As Form1 = ShowForm1()
            ' Index 1 picks the second font of the collection, and its family name is what the
            ' check looks for.
            Find(Of NumericUpDown)(f, "nmTTCIndex").Value = 1
            Fill(f, WqyMicroHei, Write("chars.txt", "中文"))
            Assert.Equal("Operation completed successfully", Proceed(f))
        End Using
        Assert.Equal("WenQuanYi Micro Hei Mono", FamilyName(newFont))
    End Sub

    <Fact>
    Public Sub SaveLogWritesTheLogBesideTheNewFont()
        Using f As Form1 = ShowForm1()
            Fill(f, DejaVuSans, Write("chars.txt", "xyz"))
            Find(Of CheckBox)(f, "chkSaveLog").Checked = True
            ' The caption is ignored here; only the log beside the new font is checked.
            Proceed(f)
        End Using
        Assert.Contains(newFont, File.ReadAllText(newFont & ".log"))
    End Sub

    <Fact>
    Public Sub MissingSourceFontEndsInError()
        Using f As Form1 = ShowForm1()
            Fill(f, Path.Combine(dir, "missing.ttf"), Write("chars.txt", "xyz"))
            Find(Of CheckBox)(f, "chkSaveLog").Checked = True
            Assert.Equal("Error", Proceed(f))
        End Using
        Assert.Contains("missing.ttf", File.ReadAllText(newFont & ".log"))
    End Sub

    <Fact>
    Public Sub GenerateBatchFileWritesTheSamePipeline()
        ' Answer(bat, "OK") fills the save dialog with the batch path and then closes the
        ' information box, which is why Answered(1) is the second window.
        Dim bat As String = Path.Combine(dir, "run.bat")
        Using f As Form1 = ShowForm1()
            Fill(f, DejaVuSans, Write("subs.ass", Subtitle))
            Find(Of CheckBox)(f, "chkEnableFilter").Checked = True
            Find(Of CheckBox)(f, "chkRandomFN").Checked = True
            Find(Of ListBox)(f, "lstAssocSubs").Items.Add("a.ass::b.ass")
            Answer(bat, "OK")
            Find(Of Button)(f, "btnGenerateBatch").PerformClick()
            Assert.Equal("Information", Answered(1).Text)
            ' The tool paths come from Path.GetFullPath against the current directory, and the
            ' pipe line reuses the three argument builders, so the batch file has to match them
            ' exactly. The file is read back with Encoding.Default.
            Assert.Equal({"@ECHO OFF",
                          String.Format("SET SSATEXTRIP=""{0}""", Path.GetFullPath("SSATextRip.exe")),
                          String.Format("SET SUBSETFONT=""{0}""", Path.GetFullPath("SubsetFont.exe")),
                          String.Format("SET SSAREPFONT=""{0}""", Path.GetFullPath("SSARepFont.exe")),
                          String.Format("%SSATEXTRIP% {0} | %SUBSETFONT% {1} | %SSAREPFONT% {2}", f.MakeSSATextRipArgs(), f.MakeSubsetFontArgs(), f.MakeSSARepFontArgs()),
                          "PAUSE"}, File.ReadAllLines(bat, Encoding.Default))
        End Using
    End Sub

End Class
