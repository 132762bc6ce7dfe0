''' <summary>
''' Turns a text hex dump into a binary file written next to the input as "&lt;input&gt;.bin". Each
''' line with more than 16 space-separated fields has fields 1 to 16 parsed as hex bytes and
''' appended to that file by AppendByteToDisk. bytesCount is shared between the two methods: while
''' it is zero, the next write truncates the file. The stop button only sets stopIt, which the
''' reading loop checks once Application.DoEvents has let the click through.
''' </summary>
Public Class Form1

    Dim stopIt As Boolean = False
    Dim linesCount As Integer = 0
    Dim bytesCount As Integer = 0
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Application.DoEvents in the loop would otherwise let a second click start a nested run.
            Button1.Enabled = False
            stopIt = False
            linesCount = 0
            ' Resetting this to zero makes the run's first write recreate the .bin file instead of
            ' appending to output from an earlier run.
            bytesCount = 0

            ' Cancelling still passes through Finally, so the button is re-enabled.
            If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Dim Path = OpenFileDialog1.FileName
            If Path <> "" Then
                ErrorLog.Text = "Errors Log:" & ControlChars.NewLine
                Using file As New IO.StreamReader(Path)
                    While file.Peek >= 0
                        Dim line As String = file.ReadLine
                        linesCount += 1
                        ' Splitting on a single space means doubled spaces produce empty fields
                        ' and shift the later bytes.
                        Dim charArray As String() = line.Split(" "c)
                        ' Needs at least 17 fields, for example "0000 41 … 50". Field 0 is
                        ' ignored, fields past 16 are dropped, and shorter lines are skipped
                        ' without a log entry.
                        If charArray.Length > 16 Then
                            'we've got 16 bytes, good, now read them and attach them to disk.
                            Dim bytesArray(15) As Byte
                            For i = 1 To 16
                                ' This is only a note; "F" still parses, to 15.
                                If charArray(i).Length <> 2 Then
                                    ErrorLog.Text &= "Note, on line " & linesCount & ": Byte" & (i - 1) & " is not composed by 2 characters" & ControlChars.NewLine
                                End If
                                Try
                                    ' "4F" becomes 79, while "1FF" (511) fails Convert.ToByte and
                                    ' is logged and stored as 0.
                                    bytesArray(i - 1) = Convert.ToByte(Convert.ToInt32(charArray(i), 16))
                                Catch ex As Exception
                                    ErrorLog.Text &= "Error on line " & linesCount & ": Byte" & (i - 1) & " -> " & ex.Message & ControlChars.NewLine
                                    bytesArray(i - 1) = 0
                                End Try
                                ' Stopping here abandons the current line, so its bytes are never
                                ' written.
                                If stopIt = True Then
                                    StatusTextbox.Text = "Process Stopped by user! " & StatusTextbox.Text
                                    Exit Sub
                                End If
                            Next
                            ' The run's first line replaces any existing .bin; the rest are appended.
                            AppendByteToDisk(Path & ".bin", bytesArray)
                            ' Counting only after the write keeps the next call in Append mode.
                            bytesCount += bytesArray.Length
                            StatusTextbox.Text = "Lines Read From original File: " & linesCount & ", bytes saved in binary file: " & bytesCount
                            ' Messages are pumped once per written line, so a stop click is seen
                            ' only then.
                            Application.DoEvents()
                            If stopIt = True Then
                                StatusTextbox.Text = "Process Stopped by user! " & StatusTextbox.Text
                                Exit Sub
                            End If
                        End If
                        If stopIt = True Then
                            StatusTextbox.Text = "Process Stopped by user! " & StatusTextbox.Text
                            Exit Sub
                        End If
                    End While
                End Using
                StatusTextbox.Text = "Process Completed! " & StatusTextbox.Text
            End If
        Catch ex As Exception
            ErrorLog.Text &= "Error on line " & linesCount & ": " & ex.Message & ControlChars.NewLine
            StatusTextbox.Text = "Process aborted due to errors! " & StatusTextbox.Text
        Finally
            Button1.Enabled = True
        End Try
    End Sub

    Private Sub AppendByteToDisk(ByVal FilepathToAppendTo As String, ByRef Content() As Byte)
        ' The file is opened and closed for every line, with the mode chosen from bytesCount.
        Dim output As New IO.FileStream(FilepathToAppendTo, If(bytesCount = 0, IO.FileMode.Create, IO.FileMode.Append), IO.FileAccess.Write, IO.FileShare.ReadWrite)
        output.Write(Content, 0, Content.Length)
        output.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        stopIt = True
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
