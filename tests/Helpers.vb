Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the built programs, a child-process run, a font's characters and family
''' name as fontTools' ttx reads them, controls found by name, and answers to the modal windows that
''' a click opens.
''' </summary>
Module Helpers

    Public ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly StubsDir As String = Path.GetFullPath(Path.Combine(BinDir, "..", "..", "..", "..", "stubs"))
    Public Const DejaVuSans As String = "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf"
    Public Const WqyMicroHei As String = "/usr/share/fonts/truetype/wqy/wqy-microhei.ttc"

    ''' <summary>The modal windows that Answer has answered, in order.</summary>
    Public ReadOnly Answered As New List(Of Form)

    Public Function NewDir() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' Runs a program to its end. Standard output comes back as bytes, standard error as text.
    ''' </summary>
    Public Function Run(ByVal fileName As String, ByVal arguments As String, Optional ByVal locale As String = "C.UTF-8") As (Code As Integer, Out As Byte(), Err As String)
        Dim psi As New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables("LC_ALL") = locale
        Using p As Process = Process.Start(psi), out As New MemoryStream()
            Dim copy As Task = p.StandardOutput.BaseStream.CopyToAsync(out)
            Dim err As String = p.StandardError.ReadToEnd()
            copy.Wait()
            p.WaitForExit()
            Return (p.ExitCode, out.ToArray(), err)
        End Using
    End Function

    Public Function FontChars(ByVal font As String) As String
        Dim xml As String = Encoding.UTF8.GetString(Run("/usr/bin/python3", String.Format("-m fontTools.ttx -q -t cmap -o - ""{0}""", font)).Out)
        Return String.Concat(Regex.Matches(xml, "<map code=""0x([0-9a-f]+)""").Cast(Of Match)().Select(Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16))).Distinct().OrderBy(Function(c) c))
    End Function

    Public Function FamilyName(ByVal font As String) As String
        Dim xml As String = Encoding.UTF8.GetString(Run("/usr/bin/python3", String.Format("-m fontTools.ttx -q -t name -o - ""{0}""", font)).Out)
        Return Regex.Match(xml, "nameID=""1"" platformID=""3""[^>]*>\s*(.*?)\s*<").Groups(1).Value
    End Function

    Public Function ShowForm1() As FontSubsetGUI.Form1
        Dim f As New FontSubsetGUI.Form1()
        f.Show()
        Return f
    End Function

    Public Function Find(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Answers the modal windows that the next click opens, one answer each, from a timer: a file
    ''' dialog gets the name typed in and accepted (Nothing cancels it); any other window is closed
    ''' by its OK button.
    ''' </summary>
    Public Sub Answer(ByVal ParamArray answers() As String)
        Answered.Clear()
        Dim queue As New Queue(Of String)(answers)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.Modal AndAlso o.Visible AndAlso Not Answered.Contains(o))
                If dialog Is Nothing Then Return
                Answered.Add(dialog)
                Dim reply As String = queue.Dequeue()
                If queue.Count = 0 Then t.Dispose()
                Dim nameBox As ComboBox = dialog.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                If nameBox Is Nothing Then
                    dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                ElseIf reply Is Nothing Then
                    DirectCast(dialog.CancelButton, Button).PerformClick()
                Else
                    nameBox.Text = reply
                    DirectCast(dialog.AcceptButton, Button).PerformClick()
                End If
            End Sub
        t.Start()
    End Sub

End Module
