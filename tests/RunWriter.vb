' Writes a run (NAME.amvinf, NAME.amvstd, NAME.amvtrans) in the layout that AMV4000DataClass reads.
' Voltage is channel 0 and current channel 1; sample j of window w on channel k is Sample(w, k, j).
Public Module RunWriter
    ''' <summary>
    ''' Each block holds BlockSize samples per channel, so at 0.5 ms a block spans 20 ms.
    ''' </summary>
    Public Const BlockSize As Integer = 40
    ''' <summary>
    ''' This is the number of blocks in the .amvtrans by default, and the number of means per
    ''' channel in the .amvstd.
    ''' </summary>
    Public Const SecCount As Integer = 4
    Public Const ArcCount As Integer = 2
    Public Const ScanRateFreq As Long = 4000   ' two channels, so SamplePeriod = 0.5 ms

    ''' <summary>
    ''' Every value differs by window, channel and index, so a chart of the wrong window or offset
    ''' fails the byte comparison. For example, Sample(2, 0, 10) = 22.5 and Sample(3, 1, 39) = -339.
    ''' </summary>
    Public Function Sample(ByVal w As Integer, ByVal k As Integer, ByVal j As Integer) As Single
        If k = 0 Then Return 10 * w + j / 4.0F
        Return -(100 * w + j)
    End Function

    ''' <summary>
    ''' The same bytes open all three files, so each file's own data starts at the header's length,
    ''' which JobTests uses to find SecCount. BinaryWriter writes each string with a length prefix.
    ''' </summary>
    Private Sub WriteHeader(ByVal b As BinaryWriter)
        b.Write("AMV4000 RUN FILE")
        b.Write(CLng(7))
        b.Write("SN-1") : b.Write("2020-01-01")
        b.Write(1.8F)
        For Each s As String In New String() {"cal1", "cal2", "d1", "t1", "d2", "t2", "PROC-7", "J. Smith", "REF-42", "Root pass", "test run"}
            b.Write(s)
        Next
        b.Write(3) : b.Write(0) : b.Write(0) : b.Write(0)   ' process, pulsed, dinumber, AC
        For i As Integer = 0 To 7
            b.Write(i < 2)
        Next
        b.Write(1) : b.Write(BlockSize) : b.Write(CShort(5)) : b.Write(CShort(1)) : b.Write(ScanRateFreq)
        b.Write(0) : b.Write(0) : b.Write(0.0F) : b.Write(0) : b.Write(0.0F) : b.Write(0) : b.Write(0.0F)
        b.Write(0.0F) : b.Write(CShort(0))
        For i As Integer = 0 To 8
            b.Write(CShort(0))
        Next
        For i As Integer = 0 To 7
            b.Write(False) : b.Write(0.0F) : b.Write(0.0F) : b.Write(0.0F) : b.Write(0.0F)
        Next
        For i As Integer = 0 To 7
            ' Channel 1 is named Current, and each other channel is named Ch followed by its
            ' number.
            b.Write(If(i = 1, "Current", "Ch" & i)) : b.Write(1.0F) : b.Write(0.0F)
        Next
        b.Write(2) : b.Write(0.0F) : b.Write(0.0F) : b.Write(0.0F)
        b.Write(New String("-"c, 110))
    End Sub

    ' Writes the run and returns the path of its .amvinf; transBlocks is how many blocks the
    ' .amvtrans holds (-1: no .amvtrans at all).
    Public Function WriteRun(ByVal folder As String, ByVal name As String, Optional ByVal transBlocks As Integer = SecCount) As String
        Dim path As String = System.IO.Path.Combine(folder, name)
        Using b As New BinaryWriter(File.Create(path & ".amvinf"))
            WriteHeader(b)
        End Using
        Using b As New BinaryWriter(File.Create(path & ".amvstd"))
            WriteHeader(b)
            ' ArcCount is written as an Int32 and SecCount as an Int64, followed by 3 and 4.
            b.Write(ArcCount) : b.Write(CLng(SecCount)) : b.Write(3) : b.Write(4)
            ' For each of the two channels: a mean of 20 + k; then, per arc, a duration of 100 +
            ' i, 1.5, a mean of 30 + 10k + i, and i, 2i, 0, 0; and finally 5 + k and 6 + k.
            For k As Integer = 0 To 1
                b.Write(20.0F + k)
                For i As Integer = 0 To ArcCount - 1
                    b.Write(CLng(100 + i)) : b.Write(1.5F) : b.Write(30.0F + 10 * k + i)
                    b.Write(i) : b.Write(2 * i) : b.Write(0) : b.Write(0)
                Next
                b.Write(5 + k) : b.Write(6 + k)
            Next
            ' SecCount means per channel, each 50 + 10k + i.
            For k As Integer = 0 To 1
                For i As Integer = 0 To SecCount - 1
                    b.Write(50.0F + 10 * k + i)
                Next
            Next
            ' One Short per arc, holding the arc's index.
            For i As Integer = 0 To ArcCount - 1
                b.Write(CShort(i))
            Next
        End Using
        ' A transBlocks of -1 writes no .amvtrans at all, while 0 writes one that holds only the
        ' header.
        If transBlocks >= 0 Then
            Using b As New BinaryWriter(File.Create(path & ".amvtrans"))
                WriteHeader(b)
                ' The blocks follow each other, each holding channel 0's 40 Singles and then
                ' channel 1's, which is 320 bytes per block.
                For w As Integer = 0 To transBlocks - 1
                    For k As Integer = 0 To 1
                        For j As Integer = 0 To BlockSize - 1
                            b.Write(Sample(w, k, j))
                        Next
                    Next
                Next
            End Using
        End If
        Return path & ".amvinf"
    End Function
End Module
