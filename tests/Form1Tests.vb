Imports System.IO
Imports FontSubsetGUI

''' <summary>
''' Drives Form1 in-process: each test shows the form, finds controls by name, sets them or clicks
''' buttons, and checks the text boxes, enabled states and argument strings that result. Any click
''' that opens a modal window must be preceded by a call to Answer, because PerformClick does not
''' return while the window is open; the Answer timer then fills in or closes each window.
''' StartOpensForm1 instead runs the program's real entry point and closes the first form from its
''' own timer.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub StartOpensForm1()
        Dim seen As Form = Nothing
        ' The timer has to be started before Invoke, which does not return until the form it opens
        ' is closed; the tick disposes the timer so it fires once, then closes that form to let
        ' Invoke return.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               t.Dispose()
                               seen = Application.OpenForms(0)
                               seen.Close()
                           End Sub
        t.Start()
        ' The entry point is called with an empty argument array, as if the program were started
        ' with no command line.
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Assert.IsType(Of Form1)(seen)
        Assert.Equal("Font Subset GUI", seen.Text)
    End Sub

    <Fact>
    Public Sub BrowseButtonsFillTheirBoxes()
        Dim dir As String = NewDir()
        Dim charList As String = Path.Combine(dir, "chars.txt")
        File.WriteAllText(charList, "abc")
        Using f As Form1 = ShowForm1()
            ' Each Answer call covers only the one click that follows it, so every browse button
            ' gets its own answer.
            Answer(DejaVuSans)
            Find(Of Button)(f, "btnBrowseSourceFont").PerformClick()
            Answer(Path.Combine(dir, "new.ttf"))
            Find(Of Button)(f, "btnBrowseNewFont").PerformClick()
            Answer(charList)
            Find(Of Button)(f, "btnBrowseCharList").PerformClick()
            ' A Nothing reply cancels the dialog; the assertion on txtCharList below shows that a
            ' cancelled browse leaves the box's previous text in place.
            Answer(New String() {Nothing})
            Find(Of Button)(f, "btnBrowseCharList").PerformClick()
            Assert.Equal(DejaVuSans, Find(Of TextBox)(f, "txtSourceFont").Text)
            Assert.Equal(Path.Combine(dir, "new.ttf"), Find(Of TextBox)(f, "txtNewFont").Text)
            Assert.Equal(charList, Find(Of TextBox)(f, "txtCharList").Text)
        End Using
    End Sub

    <Fact>
    Public Sub TtcIndexFollowsTheSourceFontName()
        Using f As Form1 = ShowForm1()
            ' The upper-case ".TTC" name still enables the index box, so the extension check
            ' ignores case.
            Find(Of TextBox)(f, "txtSourceFont").Text = "fonts.TTC"
            Assert.True(Find(Of NumericUpDown)(f, "nmTTCIndex").Enabled)
            Find(Of TextBox)(f, "txtSourceFont").Text = "font.ttf"
            Assert.False(Find(Of NumericUpDown)(f, "nmTTCIndex").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FilterBuilderWritesTheFilterUntilCustom()
        Using f As Form1 = ShowForm1()
            Dim filter As TextBox = Find(Of TextBox)(f, "txtFilter")
            Find(Of CheckBox)(f, "chkEnableFilter").Checked = True
            Assert.True(Find(Of GroupBox)(f, "gbFilter").Enabled)
            Find(Of TextBox)(f, "txtValue").Text = "Default"
            Find(Of ComboBox)(f, "cboField").SelectedItem = "style"
            ' The built filter has the form verb,field,operator,value: the default include choice
            ' gives "i", and rdoExclude turns it into "e".
            Assert.Equal("i,style,=,Default", filter.Text)
            Find(Of RadioButton)(f, "rdoExclude").Checked = True
            Find(Of ComboBox)(f, "cboOperator").Text = "contains"
            Assert.Equal("e,style,contains,Default", filter.Text)
            Find(Of CheckBox)(f, "chkCustomFilter").Checked = True
            Assert.False(Find(Of Panel)(f, "panBasicFilter").Enabled)
            Assert.True(filter.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AssociatedSubtitlesAreAddedAndRemoved()
        Dim input As String = Path.Combine(NewDir(), "in.ass")
        File.WriteAllText(input, "")
        Using f As Form1 = ShowForm1()
            Dim list As ListBox = Find(Of ListBox)(f, "lstAssocSubs")
            Find(Of CheckBox)(f, "chkRandomFN").Checked = True
            Assert.True(Find(Of GroupBox)(f, "gbRndFN").Enabled)
            ' The first reply goes to the open dialog and the second to the save dialog; the
            ' second click cancels at the save step and adds nothing, so the list holds one
            ' "input::output" item.
            Answer(input, "/tmp/out.ass")
            Find(Of Button)(f, "btnAddAssocSubs").PerformClick()
            Answer(input, Nothing)
            Find(Of Button)(f, "btnAddAssocSubs").PerformClick()
            Assert.Equal({input & "::/tmp/out.ass"}, list.Items.Cast(Of String)())
            ' Remove with no item selected must leave the list unchanged.
            list.SelectedIndex = -1
            Find(Of Button)(f, "btnRemoveAssocSubs").PerformClick()
            Assert.Equal(1, list.Items.Count)
            list.SelectedIndex = 0
            Find(Of Button)(f, "btnRemoveAssocSubs").PerformClick()
            Assert.Empty(list.Items)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblyInformationAndOkClosesIt()
        Using f As Form1 = ShowForm1()
            Answer("OK")
            Find(Of Button)(f, "btnAbout").PerformClick()
            Dim about As Form = Answered.Single()
            Assert.Equal("About Font Subset GUI", about.Text)
            Assert.Contains("Version 1.0.0.0", about.Controls.Cast(Of Control)().Select(Function(c) c.Text))
            ' The "OK" reply pressed the about box's OK button, which closed it; Answered still
            ' holds the window, so its labels can be read afterwards.
            Assert.False(about.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ArgumentBuilders()
        Using f As Form1 = ShowForm1()
            Find(Of TextBox)(f, "txtSourceFont").Text = "a.ttc"
            Find(Of TextBox)(f, "txtNewFont").Text = "b.ttf"
            Find(Of TextBox)(f, "txtCharList").Text = "c.txt"
            Find(Of ComboBox)(f, "cboEncoding").Text = "GBK"
            Find(Of NumericUpDown)(f, "nmTTCIndex").Value = 2
            ' A .ttc source adds "-ttcindex" with the box's value; the three paths are quoted and
            ' the encoding is not.
            Assert.Equal("""a.ttc"" ""b.ttf"" ""c.txt"" GBK -ttcindex 2", f.MakeSubsetFontArgs())
            Find(Of TextBox)(f, "txtSourceFont").Text = "a.ttf"
            Find(Of CheckBox)(f, "chkEnableFilter").Checked = True
            Find(Of CheckBox)(f, "chkRandomFN").Checked = True
            ' With the filter on, "-" replaces the char list and the encoding is dropped; random
            ' font naming adds "-r", and the .ttf source drops "-ttcindex".
            Assert.Equal("""a.ttf"" ""b.ttf"" - -r", f.MakeSubsetFontArgs())
            Find(Of ComboBox)(f, "cboField").SelectedItem = "actor"
            ' txtValue is empty here, so the built filter ends in "=," and is passed quoted after
            ' the char list and "-e:" with the encoding.
            Assert.Equal("""c.txt"" -e:GBK ""i,actor,=,""", f.MakeSSATextRipArgs())
            Find(Of ListBox)(f, "lstAssocSubs").Items.AddRange({"a.ass::b.ass", "c.ass::d.ass"})
            ' Each associated-subtitle item becomes a quoted "-f" argument, and every one starts
            ' with a space.
            Assert.Equal(" -f ""a.ass::b.ass"" -f ""c.ass::d.ass""", f.MakeSSARepFontArgs())
        End Using
    End Sub

End Class
