<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests that drive Form1 only through its buttons, dialog and text boxes. The timers below search
''' Application.OpenForms, which the whole process shares, so tests running at the same time could
''' answer each other's dialogs.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test writes its dump into its own random
    ''' temp directory, and nothing deletes it afterwards.
    ''' </summary>
    Private ReadOnly folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    ' A dump line: the address, then the given tokens, single spaces.
    Private Shared Function Line(address As Integer, ParamArray tokens As String()) As String
        ' For example, Line(&H10, "AA", "BB") gives "00000010 AA BB", and an empty token produces
        ' a doubled space.
        Return address.ToString("X8") & " " & String.Join(" ", tokens)
    End Function

    Private Shared Function Tokens(first As Integer, count As Integer) As String()
        ' Tokens(&H20, 3) gives {"20", "21", "22"}, as upper-case two-digit hex.
        Return Enumerable.Range(first, count).Select(Function(b) b.ToString("X2")).ToArray()
    End Function

    Private Function Dump(ParamArray lines As String()) As String
        ' The converter's output is expected beside this file, at path & ".bin".
        Dim path = IO.Path.Combine(folder, "dump.txt")
        IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    ' Clicks Convert and answers the Open dialog with path, by OK or by Cancel.
    Private Shared Sub Convert(form As Form1, path As String, Optional accept As Boolean = True)
        form.OpenFileDialog1.FileName = path
        ' The Open dialog is modal, so the click below does not return while it is up. This
        ' timer's ticks still arrive through the message loop the dialog runs, and that is how the
        ' dialog gets answered.
        Dim answer As New Timer With {.Interval = 50}
        AddHandler answer.Tick, Sub()
                                    For Each dialog As Form In Application.OpenForms
                                        If dialog.Text = "Open" Then
                                            ' The timer stops before clicking, so the dialog is
                                            ' answered only once.
                                            answer.Stop()
                                            If accept Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        answer.Start()
        ' PerformClick raises Click synchronously, so callers assert on the form's state right
        ' after this returns.
        form.Button1.PerformClick()
        answer.Dispose()
    End Sub

    Private Shared Function Status(byteCount As Integer, lineCount As Integer) As String
        ' For example, Status(32, 3) puts the line count 3 first and the byte count 32 second.
        Return "Lines Read From original File: " & lineCount & ", bytes saved in binary file: " & byteCount
    End Function

    <Fact>
    Public Sub StartShowsForm1AsMainForm()
        Dim shown As Form1 = Nothing, log As String() = Nothing, status As String = Nothing
        Dim look As New Timer With {.Interval = 50}
        AddHandler look.Tick, Sub()
                                  ' Log and status are captured while the form is still visible
                                  ' and open, because they are only checked after Invoke returns,
                                  ' once the form has been closed.
                                  shown = Application.OpenForms.OfType(Of Form1)().FirstOrDefault()
                                  If shown Is Nothing OrElse Not shown.Visible Then Return
                                  look.Stop()
                                  log = shown.ErrorLog.Lines
                                  status = shown.StatusTextbox.Text
                                  shown.Close()
                              End Sub
        look.Start()
        ' The entry point is called with an empty argument array, as when the program is started
        ' with no arguments.
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        look.Dispose()
        Assert.Equal("ASCII to Binary file converter", shown.Text)
        Assert.Equal("Errors Log:", log(0))
        Assert.Equal("Ready!", status)
    End Sub

    <Fact>
    Public Sub ConvertWritesSixteenBytesPerFullLineAndRerunReplaces()
        ' The three lines are a full line, a 2-token line and a 17-token line. The expected bytes
        ' are 00–0F then 20–2F: the short line adds nothing and the 17th token is dropped, giving
        ' 32 bytes from 3 lines.
        Dim path = Dump(Line(0, Tokens(0, 16)), Line(&H10, "AA", "BB"), Line(&H20, Tokens(&H20, 17)))
        Dim expected = Tokens(0, 16).Concat(Tokens(&H20, 16)).Select(Function(t) System.Convert.ToByte(t, 16)).ToArray()
        Using form As New Form1
            form.Show()
            Convert(form, path)
            Assert.Equal(expected, IO.File.ReadAllBytes(path & ".bin"))
            Assert.Equal("Process Completed! " & Status(32, 3), form.StatusTextbox.Text)
            ' Only the header and an empty line means nothing was logged.
            Assert.Equal({"Errors Log:", ""}, form.ErrorLog.Lines)
            ' A second run on the same path must give the same 32 bytes, so the .bin file is
            ' replaced, not appended to.
            Convert(form, path)
            Assert.Equal(expected, IO.File.ReadAllBytes(path & ".bin"))
            Assert.Equal("Process Completed! " & Status(32, 3), form.StatusTextbox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BadTokensAreLoggedAndUnparsableOnesWrittenAsZero()
        ' "zz" does not parse, "1FF" overflows a byte, "A" is short but parses, and the doubled
        ' space gives an empty token.
        Dim path = Dump(Line(0, {"zz", "1FF", "A", ""}.Concat(Tokens(4, 12)).ToArray()))
        Using form As New Form1
            form.Show()
            Convert(form, path)
            ' The expected bytes are zz → 0, 1FF → 0, A → 0A, empty → 0, then 04–0F, 16 bytes in
            ' all.
            Assert.Equal(New Byte() {0, 0, &HA, 0}.Concat(Enumerable.Range(4, 12).Select(Function(b) CByte(b))), IO.File.ReadAllBytes(path & ".bin"))
            ' Error lines are compared up to the exception's message, which may span lines.
            Dim log = form.ErrorLog.Lines.Where(Function(l) l.StartsWith("Note") OrElse l.StartsWith("Error ")).Select(Function(l) l.Split({" -> "}, StringSplitOptions.None)(0))
            Dim note = " is not composed by 2 characters"
            ' A short token's Note comes before its Error, and "A" gets only a Note because it
            ' still parses.
            Assert.Equal({"Error on line 1: Byte0", "Note, on line 1: Byte1" & note, "Error on line 1: Byte1",
                          "Note, on line 1: Byte2" & note, "Note, on line 1: Byte3" & note, "Error on line 1: Byte3"}, log)
            Assert.Equal("Process Completed! " & Status(16, 1), form.StatusTextbox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheOpenDialogRunsNothing()
        Dim path = Dump(Line(0, Tokens(0, 16)))
        Using form As New Form1
            form.Show()
            ' The log is preset to show that cancelling leaves it as it was.
            form.ErrorLog.Text = "earlier log"
            Convert(form, path, accept:=False)
            Assert.False(IO.File.Exists(path & ".bin"))
            Assert.Equal("earlier log", form.ErrorLog.Text)
            Assert.Equal("Ready!", form.StatusTextbox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub StopDuringARunWritesNoFurtherLines()
        Dim path = Dump(Line(0, Tokens(0, 16)), Line(&H10, Tokens(&H10, 16)), Line(&H20, Tokens(&H20, 16)))
        Using form As New Form1
            form.Show()
            ' STOP is clicked through the message queue once the first line is written.
            AddHandler form.StatusTextbox.TextChanged, Sub() form.BeginInvoke(New MethodInvoker(AddressOf form.Button2.PerformClick))
            Convert(form, path)
            Assert.Equal(Tokens(0, 16).Select(Function(t) System.Convert.ToByte(t, 16)), IO.File.ReadAllBytes(path & ".bin"))
            Assert.Equal("Process Stopped by user! " & Status(16, 1), form.StatusTextbox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedWriteAbortsTheRun()
        Dim path = Dump(Line(0, Tokens(0, 16)))
        IO.Directory.CreateDirectory(path & ".bin")
        Using form As New Form1
            form.Show()
            Convert(form, path)
            Assert.StartsWith("Process aborted due to errors! ", form.StatusTextbox.Text)
            Assert.StartsWith("Error on line 1: ", form.ErrorLog.Lines(1))
        End Using
    End Sub
End Class
