' Collects font, character-list and subtitle options, builds command lines for the SSATextRip,
' subsetfont and SSARepFont console tools, and either runs them as a chain or writes the same
' chain to a batch file. When run, SSATextRip's stdout is piped into subsetfont's stdin if the
' filter is on, and subsetfont's stdout is piped into SSARepFont's stdin if random names and at
' least one subtitle pair are set. The pipes are fed by the two ForwardStream overloads, each
' carrying one StreamForwardInfo. Both the run and the batch path build their arguments with the
' same Make...Args functions, so they produce identical command lines. Stderr and any stdout that
' is not forwarded are gathered into a log, which is shown and can be saved.
Imports System.Diagnostics
Imports System.Text
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' State for one pipe: the source, the destination and the buffer that is reused for every
    ''' read. Each pipe gets its own instance, so the two pipes never share a buffer.
    ''' </summary>
    Private Class StreamForwardInfo
        Public From As Stream
        Public [To] As Stream
        Public Buffer As Byte()
    End Class

    ''' <summary>
    ''' Builds the basic filter as "i," or "e," followed by field, operator and value, separated by
    ''' commas. For example, Include, style, = and Default give "i,style,=,Default".
    ''' </summary>
    Public Sub UpdateFilterText()
        Dim sb As New StringBuilder
        If rdoInclude.Checked Then
            sb.Append("i,")
        Else
            sb.Append("e,")
        End If
        sb.AppendFormat("{0},{1},{2}", cboField.Text, cboOperator.Text, txtValue.Text)
        txtFilter.Text = sb.ToString()
    End Sub

    ''' <summary>
    ''' Rebuilds txtFilter whenever any basic filter control changes. A custom filter disables those
    ''' controls, so typed text is then left alone.
    ''' </summary>
    Private Sub OnUpdateFilter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInclude.CheckedChanged, _
        rdoExclude.CheckedChanged, cboField.TextChanged, cboField.SelectedIndexChanged, cboOperator.TextChanged, txtValue.TextChanged
        UpdateFilterText()
    End Sub

    Private Sub btnBrowseSourceFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSourceFont.Click
        ' OpenFileDialog1 is shared by three handlers, so its FileName and Filter are reset on
        ' each use. On Cancel the previous path stays in the text box.
        With OpenFileDialog1
            .FileName = ""
            .Filter = "TrueType Font(*.ttf, *.ttc)|*.ttf;*.ttc"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtSourceFont.Text = .FileName
            End If
        End With
    End Sub

    Private Sub btnBrowseNewFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseNewFont.Click
        With SaveFileDialog1
            .FileName = ""
            .Filter = "TrueType Font(*.ttf)|*.ttf"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtNewFont.Text = .FileName
            End If
        End With
    End Sub

    Private Sub btnBrowseCharList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseCharList.Click
        With OpenFileDialog1
            .FileName = ""
            .Filter = "All Files|*.*"
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtCharList.Text = .FileName
            End If
        End With
    End Sub

    Private Sub chkEnableFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableFilter.CheckedChanged
        gbFilter.Enabled = chkEnableFilter.Checked
    End Sub

    ''' <summary>
    ''' The basic panel and the free-text filter box are enabled in opposite states, so only one of
    ''' them can be edited at a time.
    ''' </summary>
    Private Sub chkCustomFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomFilter.CheckedChanged
        panBasicFilter.Enabled = Not chkCustomFilter.Checked
        txtFilter.Enabled = chkCustomFilter.Checked
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and blocks the form until every started tool has exited and its output
    ''' has been read. The consumers are started first, and their inputs are then fed as the
    ''' producers write.
    ''' </summary>
    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        Dim ssasubs_proc As Process = Nothing
        Dim ssasubs_out As Task(Of String) = Nothing
        Dim ssasubs_err As Task(Of String) = Nothing

        Dim subset_proc As New Process()
        Dim log_sb As New StringBuilder()

        ' This is the same condition the batch generator uses for adding the SSARepFont stage.
        If chkRandomFN.Checked AndAlso lstAssocSubs.Items.Count > 0 Then
            ssasubs_proc = New Process()
            With ssasubs_proc.StartInfo
                .CreateNoWindow = True
                .FileName = "SSARepFont.exe"
                .RedirectStandardOutput = True
                .RedirectStandardError = True
                .UseShellExecute = False
                .WindowStyle = ProcessWindowStyle.Hidden
                .Arguments = MakeSSARepFontArgs()
                ' Stdin is redirected so that subsetfont's stdout can be written into it.
                .RedirectStandardInput = True
            End With
            ssasubs_proc.Start()
            ' Both outputs are read in the background from the start, so that a full pipe can't
            ' stop the chain.
            ssasubs_out = ssasubs_proc.StandardOutput.ReadToEndAsync()
            ssasubs_err = ssasubs_proc.StandardError.ReadToEndAsync()
        End If

        With subset_proc.StartInfo
            .CreateNoWindow = True
            .FileName = "subsetfont.exe"
            .RedirectStandardOutput = True
            .RedirectStandardError = True
            .UseShellExecute = False
            .WindowStyle = ProcessWindowStyle.Hidden
            .Arguments = MakeSubsetFontArgs()
            ' With the filter on, the character list argument becomes "-" and the text arrives on
            ' stdin from SSATextRip.
            If chkEnableFilter.Checked Then
                .RedirectStandardInput = True
            End If
        End With
        subset_proc.Start()
        ' Without SSARepFont nothing else reads subsetfont's stdout, so it is read for the log.
        Dim subset_out As Task(Of String) = If(ssasubs_proc Is Nothing, subset_proc.StandardOutput.ReadToEndAsync(), Nothing)

        ' When subsetfont's stdout ends, the callback closes SSARepFont's stdin, so SSARepFont
        ' reaches end of input.
        If ssasubs_proc IsNot Nothing Then
            Dim info As New StreamForwardInfo
            info.From = subset_proc.StandardOutput.BaseStream
            info.To = ssasubs_proc.StandardInput.BaseStream
            info.Buffer = New Byte(4095) {}
            ForwardStream(info)
        End If

        If chkEnableFilter.Checked Then
            Dim ssatextrip_proc As New Process()
            With ssatextrip_proc.StartInfo
                .CreateNoWindow = True
                .FileName = "SSATextRip.exe"
                .RedirectStandardOutput = True
                .RedirectStandardError = True
                .UseShellExecute = False
                .WindowStyle = ProcessWindowStyle.Hidden
                .Arguments = MakeSSATextRipArgs()
            End With
            ' SSATextRip starts after subsetfont, which by then is already waiting on its
            ' redirected stdin.
            ssatextrip_proc.Start()

            Dim info As New StreamForwardInfo
            info.From = ssatextrip_proc.StandardOutput.BaseStream
            info.To = subset_proc.StandardInput.BaseStream
            info.Buffer = New Byte(4095) {}
            ForwardStream(info)

            ' Blocks until SSATextRip closes stderr. Meanwhile, thread-pool callbacks drain its
            ' stdout into subsetfont.
            log_sb.AppendLine(ssatextrip_proc.StandardError.ReadToEnd())

            ssatextrip_proc.WaitForExit()
            ssatextrip_proc.Dispose()
        End If

        ' subsetfont's stdout is being read by either subset_out or the forwarder, so this
        ' synchronous stderr read cannot stall on a full stdout pipe.
        log_sb.AppendLine(subset_proc.StandardError.ReadToEnd())

        subset_proc.WaitForExit()
        ' subset_out exists only when no SSARepFont runs. Result waits for the read to reach end
        ' of stream.
        If subset_out IsNot Nothing Then log_sb.AppendLine(subset_out.Result)

        If ssasubs_proc IsNot Nothing Then
            ' Result blocks until SSARepFont has closed both of its outputs.
            log_sb.AppendLine(ssasubs_out.Result)
            log_sb.AppendLine(ssasubs_err.Result)
            ssasubs_proc.WaitForExit()
        End If

        If chkSaveLog.Checked Then
            ' Appends ".log" after the full name, e.g. "D:\out\new.ttf" becomes
            ' "D:\out\new.ttf.log". A name with no extension, such as "new", becomes "new.log".
            System.IO.File.WriteAllText(Path.ChangeExtension(txtNewFont.Text, Path.GetExtension(txtNewFont.Text) & ".log"), log_sb.ToString())
        End If

        ' Success depends on subsetfont's exit code and, when it ran, SSARepFont's. SSATextRip's
        ' exit code plays no part.
        If subset_proc.ExitCode = 0 AndAlso (ssasubs_proc Is Nothing OrElse ssasubs_proc.ExitCode = 0) Then
            MessageBox.Show(log_sb.ToString(), "Operation completed successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(log_sb.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        subset_proc.Dispose()
        If ssasubs_proc IsNot Nothing Then
            ssasubs_proc.Dispose()
            ssasubs_proc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Arguments for SSATextRip, which reads the file named in txtCharList and applies the filter
    ''' text.
    ''' </summary>
    Function MakeSSATextRipArgs() As String
        ' Example: "subs.ass" -e:UTF-8 "i,style,=,Default". The filter is quoted, so a value with a
        ' space stays one argument.
        Dim ssatext_args As New StringBuilder(String.Format("""{0}""", txtCharList.Text))
        ' The -e: switch is omitted entirely when the encoding box is empty.
        If Not String.IsNullOrEmpty(cboEncoding.Text) Then
            ssatext_args.Append(" -e:" + cboEncoding.Text)
        End If
        ssatext_args.AppendFormat(" ""{0}""", txtFilter.Text)
        Return ssatext_args.ToString()
    End Function

    Function MakeSubsetFontArgs() As String
        ' The source and destination paths are each quoted, followed by a space.
        Dim subset_args As New StringBuilder(String.Format("""{0}"" ""{1}"" ", txtSourceFont.Text, txtNewFont.Text))

        ' With the filter, "-" replaces both the character list path and the encoding. Without it,
        ' the encoding is appended bare, with no -e: prefix.
        If chkEnableFilter.Checked Then
            subset_args.Append("-")
        Else
            subset_args.AppendFormat("""{0}"" ", txtCharList.Text)
            If Not String.IsNullOrEmpty(cboEncoding.Text) Then
                subset_args.Append(cboEncoding.Text)
            End If
        End If

        If chkRandomFN.Checked Then
            subset_args.Append(" -r")
        End If

        ' Enabled only for .ttc sources (see txtSourceFont_TextChanged). For example, "a.ttc",
        ' "b.ttf", filter on, -r and index 1 give "a.ttc" "b.ttf" - -r -ttcindex 1, with both
        ' paths quoted.
        If nmTTCIndex.Enabled Then
            subset_args.Append(" -ttcindex ")
            subset_args.Append(nmTTCIndex.Value)
        End If

        Return subset_args.ToString()
    End Function

    ''' <summary>
    ''' Each list entry, stored as "input::output" by btnAddAssocSubs_Click, becomes -f
    ''' "input::output". The result begins with a space, and callers invoke it only when the list is
    ''' non-empty.
    ''' </summary>
    Function MakeSSARepFontArgs() As String
        Dim ssasubs_args As New StringBuilder()

        Dim sub_entry As String
        For Each sub_entry In lstAssocSubs.Items
            ssasubs_args.AppendFormat(" -f ""{0}""", sub_entry)
        Next

        Return ssasubs_args.ToString()
    End Function

    ''' <summary>
    ''' Starts one asynchronous read. The callback overload below writes the bytes and then calls
    ''' this again, so only one read is outstanding per pipe and reusing the buffer is sound.
    ''' </summary>
    Private Sub ForwardStream(ByVal info As StreamForwardInfo)
        info.From.BeginRead(info.Buffer, 0, info.Buffer.Length, New AsyncCallback(AddressOf ForwardStream), info)
    End Sub

    ''' <summary>
    ''' A read of zero bytes means the source has ended. The destination is then closed so that the
    ''' downstream process sees end of input, and the source is closed too.
    ''' </summary>
    Private Sub ForwardStream(ByVal ar As IAsyncResult)
        Dim info As StreamForwardInfo = CType(ar.AsyncState, StreamForwardInfo)
        Dim ret As Integer = info.From.EndRead(ar)
        If ret > 0 Then
            info.To.Write(info.Buffer, 0, ret)
            ForwardStream(info)
        Else
            info.To.Close()
            info.From.Close()
        End If
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        AboutBox.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Writes the same chain as btnProceed_Click as a cmd pipeline. Tool paths are resolved against
    ''' the current directory at generation time.
    ''' </summary>
    Private Sub btnGenerateBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateBatch.Click
        With SaveFileDialog1
            .FileName = ""
            .Filter = "Batch File (*.bat;*.cmd)|*.bat;*.cmd"
            ' Only Cancel aborts; any other result goes on to write the file.
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Return
            End If

            Using bs As New StreamWriter(New FileStream(.FileName, FileMode.Create), Encoding.Default)
                bs.WriteLine("@ECHO OFF")
                bs.WriteLine("SET SSATEXTRIP=""{0}""", Path.GetFullPath("SSATextRip.exe"))
                bs.WriteLine("SET SUBSETFONT=""{0}""", Path.GetFullPath("SubsetFont.exe"))
                bs.WriteLine("SET SSAREPFONT=""{0}""", Path.GetFullPath("SSARepFont.exe"))
                If chkEnableFilter.Checked Then
                    ' A full line looks like %SSATEXTRIP% args | %SUBSETFONT% args | %SSAREPFONT%
                    ' -f "in::out", with the first and last stages present only under their
                    ' conditions.
                    bs.Write("%SSATEXTRIP% {0} | ", MakeSSATextRipArgs())
                End If
                bs.Write("%SUBSETFONT% {0}", MakeSubsetFontArgs())
                If chkRandomFN.Checked AndAlso lstAssocSubs.Items.Count > 0 Then
                    bs.Write(" | %SSAREPFONT% {0}", MakeSSARepFontArgs())
                End If
                bs.WriteLine()
                bs.WriteLine("PAUSE")
            End Using

            MessageBox.Show("Batch file is generated.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End With
    End Sub

    ''' <summary>
    ''' Asks first for an existing subtitle and then for an output path. Cancelling either dialog
    ''' adds nothing, and a completed pair is stored as "input::output".
    ''' </summary>
    Private Sub btnAddAssocSubs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAssocSubs.Click
        With OpenFileDialog1
            .FileName = ""
            .Filter = "SSA/ASS file|*.ssa;*.ass"
            If .ShowDialog(Me) = DialogResult.Cancel Then
                Return
            End If
        End With
        With SaveFileDialog1
            .FileName = ""
            .Filter = "SSA/ASS file|*.ssa;*.ass"
            If .ShowDialog(Me) = DialogResult.Cancel Then
                Return
            End If
        End With
        lstAssocSubs.Items.Add(String.Format("{0}::{1}", OpenFileDialog1.FileName, SaveFileDialog1.FileName))
    End Sub

    Private Sub chkRandomFN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRandomFN.CheckedChanged
        gbRndFN.Enabled = chkRandomFN.Checked
    End Sub

    Private Sub btnRemoveAssocSubs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAssocSubs.Click
        ' SelectedIndex is -1 when nothing is selected, so RemoveAt is skipped.
        If lstAssocSubs.SelectedIndex > -1 Then
            lstAssocSubs.Items.RemoveAt(lstAssocSubs.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' After the designer setup, the form font's family is swapped for the system message-box
    ''' family, keeping its size in points and its style.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Font = New Font(SystemFonts.MessageBoxFont.FontFamily, Font.SizeInPoints, Font.Style, GraphicsUnit.Point)
    End Sub

    Private Sub txtSourceFont_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSourceFont.TextChanged
        ' ToLower makes the test case-insensitive, so "X.TTC" also enables the index.
        ' MakeSubsetFontArgs reads this Enabled state.
        nmTTCIndex.Enabled = txtSourceFont.Text.ToLower().EndsWith(".ttc")
    End Sub
End Class
