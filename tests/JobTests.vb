Imports System.Reflection
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices

' Each job of the main window, run through the form as the program makes it, and the data class.
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder under the temp path for each test, because xUnit makes a new instance of the
    ''' class for every test; the runs that RunWriter writes go here.
    ''' </summary>
    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(mFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive, so the run files that RunWriter wrote go with the folder after each test.
        Directory.Delete(mFolder, True)
    End Sub

    Private Shared Function Shown(ByVal form As test_class_function) As test_class_function
        ' The form is shown and its messages pumped, so that its load handling has run before a
        ' test clicks anything.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' Opens a run the way the code allows without a choice: its name in the box, the dialog cancelled
    Private Shared Function OpenRun(ByVal form As test_class_function, ByVal file As String) As List(Of String)
        ' The answerer gets no file names, so any file dialog the click opens is closed with
        ' nothing chosen and only message box texts come back; an empty list means that the job
        ' showed no message.
        form.FileNameTextBox.Text = file
        Using answers As New DialogAnswerer(form)
            form.FileSearch.PerformClick()
            Return answers.Messages
        End Using
    End Function

    ' Samples first..first+count-1 of a window's channel, as the buffers hold them (0 past the block)
    Private Shared Function Samples(ByVal window As Integer, ByVal channel As Integer, ByVal first As Integer, ByVal count As Integer, Optional ByVal sign As Integer = 1) As Double()
        ' Holds count values, each 0 until set. An index at or past BlockSize keeps its 0: first
        ' 35 with count 10 gives five samples and then five zeros. A sign of -1 negates the
        ' values, which is how the tests stand for an inverted channel.
        Dim data(count - 1) As Double
        For j As Integer = 0 To count - 1
            If first + j < RunWriter.BlockSize Then data(j) = sign * RunWriter.Sample(window, channel, first + j)
        Next
        Return data
    End Function

    Private Shared Function Png(ByVal img As Image, Optional ByVal format As ImageFormat = Nothing) As Byte()
        Using m As New MemoryStream()
            ' Encoding to PNG, or to the format given, turns an image into bytes, so Assert.Equal
            ' can compare two charts pixel for pixel.
            img.Save(m, If(format, ImageFormat.Png))
            Return m.ToArray()
        End Using
    End Function

    ' The charts that the data class draws for these values, as images
    Private Shared Function Charts(ByVal v() As Double, ByVal i() As Double, ByVal labels As Integer, ByVal labelStep As Integer, _
                                   Optional ByVal vmin As Integer = 0, Optional ByVal vmax As Integer = 0, _
                                   Optional ByVal imin As Integer = 0, Optional ByVal imax As Integer = 0) As Image()
        ' Channel 1 gets the name that RunWriter writes for it, so the expected charts carry the
        ' same name the form reads from a run.
        Dim data As New AMV4000DataClass()
        data.ChannelName(1) = "Current"
        Dim text(labels - 1) As String
        ' Label j is j times the 0.5 ms sample period, so 40 labels run from 0 to 19.5. The labels
        ' start at 0 whatever the first sample is.
        For j As Integer = 0 To labels - 1
            text(j) = j * 0.5F
        Next
        Dim c1 As New ChartDirector.WinChartViewer(), c2 As New ChartDirector.WinChartViewer()
        ' The first viewer is later compared with blockgraph and the voltage file, the second with
        ' BlockChart2 and the current file.
        data.TwoGraphDisplay(v, i, c1, c2, text, labelStep, vmin, vmax, imin, imax, 0, 0)
        Return New Image() {c1.Image, c2.Image}
    End Function

    Private Shared Sub AssertCharts(ByVal form As test_class_function, ByVal expected() As Image)
        Assert.Equal(Png(expected(0)), Png(form.blockgraph.Image))
        Assert.Equal(Png(expected(1)), Png(form.BlockChart2.Image))
    End Sub

    ' The whole window is drawn: samples 0 to BlockSize - 1, ten labels
    Private Shared Function WindowCharts(ByVal window As Integer) As Image()
        Return Charts(Samples(window, 0, 0, 40), Samples(window, 1, 0, 40), 40, 4)
    End Function

    <Fact>
    Public Sub Start_MakesTheMainWindowWithEmptyChartsAndDisabledControls()
        ' The application object is made without Run, which would start a message loop. Its
        ' protected OnCreateMainForm is called by reflection, so the start-up form is made as the
        ' program makes it, and MainForm is read the same way.
        Dim app As New AMV4000_analysis.My.MyApplication()
        GetType(WindowsFormsApplicationBase).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Using form As test_class_function = CType(GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), test_class_function)
            Assert.Equal("AMV4000 Transient Graph Analysis", form.Text)
            ' The charts already hold an image before any run is opened.
            Assert.NotNull(form.blockgraph.Image)
            Assert.NotNull(form.BlockChart2.Image)
            Assert.False(form.numupdn_WindowNo.Enabled)
            Assert.False(form.graphdata.Enabled)
            Assert.False(form.butGraphImage.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenRun_ChosenInTheDialog_ShowsPassInformationAndWindowOne()
        ' The .amvinf chosen has its extension in capitals; the .amvstd and .amvtrans are found all the same
        Dim file As String = Path.ChangeExtension(RunWriter.WriteRun(mFolder, "run1"), ".AMVINF")
        ' WriteRun writes a lower-case .amvinf, and it is renamed to the capitalised name; the
        ' .amvstd and .amvtrans keep their lower-case extensions.
        System.IO.File.Move(Path.ChangeExtension(file, ".amvinf"), file)
        ' The answerer puts the capitalised name into the first file dialog and presses Open.
        Using form As test_class_function = Shown(New test_class_function()), answers As New DialogAnswerer(form, file)
            form.FileSearch.PerformClick()
            ' Exactly one file dialog was opened.
            Assert.Equal(New String() {"Input file location"}, answers.Titles.ToArray())
            Assert.Equal(file, form.FileNameTextBox.Text)
            Assert.Empty(answers.Messages)
            ' The first eight values come from WriteHeader: the last five of its texts,
            ' ScanRateFreq 4000, BlockSize 40 and the Short 5 that follows BlockSize.
            Assert.Equal(New String() {"PROC-7", "J. Smith", "REF-42", "Root pass", "test run", "4000", "40", "5", "3"}, _
                New String() {form.TextBox1.Text, form.TextBox2.Text, form.TextBox3.Text, form.TextBox4.Text, form.TextBox5.Text, _
                              form.TextBox7.Text, form.TextBox8.Text, form.TextBox9.Text, form.TextBox10.Text})
            ' The test expects 19 in the X maximum box for a block of 40 samples at 0.5 ms.
            Assert.Equal("19", form.txtXAxisMax.Text)
            ' Window 1 matches Sample(1, …), the second block written, since the buffers are
            ' indexed by the window number.
            AssertCharts(form, WindowCharts(1))
            Assert.True(form.numupdn_WindowNo.Enabled)
            Assert.True(form.graphdata.Enabled)
            Assert.True(form.butGraphImage.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenRun_WithoutNameOrNotARunOrWithMissingOrDamagedTransient_DrawsNothing()
        Using form As test_class_function = Shown(New test_class_function())
            Dim before() As Byte = Png(form.blockgraph.Image)
            ' An empty name shows no message and draws nothing.
            Assert.Empty(OpenRun(form, ""))
            Dim notRun As String = Path.Combine(mFolder, "notes.amvinf")
            ' A file of 200 bytes of text is not a run, and the test expects these three messages
            ' in this order.
            System.IO.File.WriteAllText(notRun, New String("x"c, 200))
            Assert.Equal(New String() {"  FILE READ ERROR 06  ", "Standard file not prestent", "Transient file not present"}, OpenRun(form, notRun).ToArray())
            ' With transBlocks -1 no .amvtrans exists, and only the transient message is shown.
            Assert.Equal(New String() {"Transient file not present"}, OpenRun(form, RunWriter.WriteRun(mFolder, "notrans", -1)).ToArray())
            ' Two blocks, against the SecCount of 4 that the standard file records, give a single
            ' damaged-file message; only its start is checked.
            Dim damaged As List(Of String) = OpenRun(form, RunWriter.WriteRun(mFolder, "damaged", 2))
            Assert.StartsWith("ERROR 19 - TRANSIENT FILE DAMAGED !", Assert.Single(damaged))
            ' One form is reused for all four attempts, so these checks show that none of them
            ' drew a chart, filled the pass boxes or enabled the window number.
            Assert.Equal(before, Png(form.blockgraph.Image))
            Assert.Equal("", form.TextBox1.Text)
            Assert.False(form.numupdn_WindowNo.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WindowNumber_RedrawsThatWindowAndStepsBackAtTheEnd()
        Using form As test_class_function = Shown(New test_class_function())
            OpenRun(form, RunWriter.WriteRun(mFolder, "run1"))
            ' One step up from window 1 draws window 2.
            form.numupdn_WindowNo.UpButton()
            AssertCharts(form, WindowCharts(2))
            form.numupdn_WindowNo.UpButton()
            Using answers As New DialogAnswerer(form)
                ' Four blocks (0 to 3) were written, so stepping up from window 3 is refused with
                ' a message.
                form.numupdn_WindowNo.UpButton()
                Assert.Equal(New String() {"End of the transient file has been reached"}, answers.Messages.ToArray())
            End Using
            ' The number steps back to 3, and window 3 stays drawn.
            Assert.Equal(3D, form.numupdn_WindowNo.Value)
            AssertCharts(form, WindowCharts(3))
        End Using
    End Sub

    <Fact>
    Public Sub Update_RedrawsTheRangeOnTheScalesInvertedWhereTicked()
        Using form As test_class_function = Shown(New test_class_function())
            OpenRun(form, RunWriter.WriteRun(mFolder, "run1"))
            form.numupdn_WindowNo.UpButton()
            ' With window 2 shown, the X range becomes 5 to 12 ms and both Y ranges are set; only
            ' the voltage is inverted.
            form.txtXAxisMin.Text = "5"
            form.txtXAxisMax.Text = "12"
            form.TxtBxYVAxisMin.Text = "-40"
            form.TxtBxYVAxisMax.Text = "40"
            form.TxtBxYIAxisMin.Text = "-300"
            form.TxtBxYIAxisMax.Text = "100"
            form.chkbxInvertV.Checked = True
            form.butUpdate.PerformClick()
            ' 5 to 12 ms are samples 10 to 24
            Dim expected() As Image = Charts(Samples(2, 0, 10, 15, -1), Samples(2, 1, 10, 15), 15, 1, -40, 40, -300, 100)
            ' The expected charts hold those 15 values under 15 labels at step 1 that count from
            ' 0. The voltage is negated by sign -1, and the Y limits are passed as typed.
            AssertCharts(form, expected)
            ' A minimum above the maximum is refused and the charts stay
            form.txtXAxisMin.Text = "12"
            form.txtXAxisMax.Text = "5"
            Using answers As New DialogAnswerer(form)
                form.butUpdate.PerformClick()
                Assert.Equal(New String() {"X axis minimum can not be larger than the X axis maximum"}, answers.Messages.ToArray())
            End Using
            ' The refused update leaves the charts from the first update in place.
            AssertCharts(form, expected)
        End Using
    End Sub

    <Fact>
    Public Sub GenerateJpeg_WritesBothChartsToTheChosenFiles()
        Using form As test_class_function = Shown(New test_class_function())
            OpenRun(form, RunWriter.WriteRun(mFolder, "run1"))
            form.txtXAxisMin.Text = "0"
            form.txtXAxisMax.Text = "10"
            form.TxtBxYIAxisMin.Text = "-200"
            form.TxtBxYIAxisMax.Text = "100"
            ' This time the current is inverted, and the voltage is left as it was.
            form.chkbxInvertI.Checked = True
            ' A minimum above the maximum is refused before any dialog
            form.txtXAxisMin.Text = "11"
            ' A minimum of 11 above the maximum of 10 ms gives the message and opens no file
            ' dialog.
            Using answers As New DialogAnswerer(form)
                form.butGraphImage.PerformClick()
                Assert.Equal(New String() {"X axis minimum can not be larger than the X axis maximum"}, answers.Messages.ToArray())
                Assert.Empty(answers.Titles)
            End Using
            form.txtXAxisMin.Text = "0"
            Dim voltage As String = Path.Combine(mFolder, "v.jpg"), current As String = Path.Combine(mFolder, "i.jpg")
            ' Two names are queued: the first dialog gets the voltage file and the second gets the
            ' current file.
            Using answers As New DialogAnswerer(form, voltage, current)
                form.butGraphImage.PerformClick()
                Assert.Equal(New String() {"Output file for the Voltage chart", "Output file for the Current chart"}, answers.Titles.ToArray())
            End Using
            ' Samples 0 to 19 are saved
            Dim expected() As Image = Charts(Samples(1, 0, 0, 20), Samples(1, 1, 0, 20, -1), 20, 2, 0, 0, -200, 100)
            ' The expected charts hold 20 samples with labels at step 2, the voltage on zero
            ' limits and the current inverted on -200 to 100. They are encoded as JPEG here too,
            ' so the same encoder gives the same bytes as the files.
            Assert.Equal(Png(expected(0), ImageFormat.Jpeg), System.IO.File.ReadAllBytes(voltage))
            Assert.Equal(Png(expected(1), ImageFormat.Jpeg), System.IO.File.ReadAllBytes(current))
        End Using
    End Sub

    <Fact>
    Public Sub GenerateJpeg_WithTheDialogsCancelled_WritesAMV4000chart()
        ' The chart goes to the current directory, left as it is: Mono's file dialogs remember the
        ' folder they open in, and hang in a later test if it has been deleted
        Dim chart As String = Path.GetFullPath("AMV4000chart.jpg")
        Try
            Using form As test_class_function = Shown(New test_class_function())
                OpenRun(form, RunWriter.WriteRun(mFolder, "run1"))
                Using answers As New DialogAnswerer(form)
                    ' No names are queued, so both dialogs are cancelled. The test expects the job
                    ' then to write AMV4000chart.jpg, 450 pixels wide, to the current directory.
                    form.butGraphImage.PerformClick()
                End Using
            End Using
            ' The image is disposed before the Finally block, because an image loaded from a file
            ' keeps that file open until it is disposed, and the delete would then fail.
            Using img As Image = Image.FromFile(chart)
                Assert.Equal(450, img.Width)
            End Using
        Finally
            ' The file is deleted whether or not the asserts pass.
            System.IO.File.Delete(chart)
        End Try
    End Sub

    <Fact>
    Public Sub AxisBoxes_RefuseTextThatIsNotANumberOrOutOfRange()
        Using form As test_class_function = Shown(New test_class_function())
            OpenRun(form, RunWriter.WriteRun(mFolder, "run1"))
            ' Each case gives the box, the text it refuses, the one message expected and,
            ' optionally, the control that takes the focus next.
            Dim cases = New Object()() { _
                New Object() {form.txtXAxisMin, "a", "X Axis minumum must be numeric"}, _
                New Object() {form.txtXAxisMin, "21", "X axis can not be larger than the block time"}, _
                New Object() {form.txtXAxisMax, "a", "Y Axis minumum must be numeric"}, _
                New Object() {form.txtXAxisMax, "-1", "X Axis must be greater than 0"}, _
                New Object() {form.TxtBxYVAxisMin, "a", "Y Axis minumum must be numeric"}, _
                New Object() {form.TxtBxYVAxisMin, "-101", "Y Axis must be greater than -100 V"}, _
                New Object() {form.TxtBxYVAxisMax, "a", "Y Axis minumum must be numeric"}, _
                New Object() {form.TxtBxYVAxisMax, "101", "Y axis can only be 100 V as a maximum"}, _
                New Object() {form.TxtBxYIAxisMin, "a", "Y Axis minumum must be numeric"}, _
                New Object() {form.TxtBxYIAxisMin, "-1001", "Y Axis must be greater than -1000 A"}, _
                New Object() {form.TxtBxYIAxisMax, "a", "Y Axis minumum must be numeric"}, _
                New Object() {form.TxtBxYIAxisMax, "1001", "Y axis can only be 1000 A as a maximum"}, _
                New Object() {form.txtXAxisMin, "a", "X Axis minumum must be numeric", form.txtXAxisMax}}
            ' The range cases sit one step past each limit: 21 ms is past the 20 ms block time (40
            ' samples at 0.5 ms), and the others lie one past ±100 V or ±1000 A.
            For Each c() As Object In cases
                Dim box As TextBox = CType(c(0), TextBox)
                ' The box's valid text is kept and put back after the case, so every case starts
                ' from valid values in the other boxes.
                Dim good As String = box.Text
                ' The focus goes into the box first, so that moving it away afterwards makes the
                ' box validate.
                box.Focus()
                box.Text = CStr(c(1))
                Using answers As New DialogAnswerer(form)
                    ' The last case moves the focus to the next box, as Tab does
                    CType(If(c.Length > 3, c(3), form.chkbxInvertV), Control).Focus()
                    ' Pumps the pending messages, so the validation and its message box run while
                    ' the answerer's timer can close the box.
                    Application.DoEvents()
                    Assert.Equal(New String() {CStr(c(2))}, answers.Messages.ToArray())
                End Using
                ' A refused value keeps the focus in its box; the box's name is reported if this
                ' check fails.
                Assert.True(box.Focused, box.Name)
                box.Text = good
            Next
        End Using
    End Sub

    <Fact>
    Public Sub XDataLoad_ReturnsTheWindowsChannelSamples()
        Using form As test_class_function = Shown(New test_class_function())
            OpenRun(form, RunWriter.WriteRun(mFolder, "run1"))
            ' The arguments line up with Samples as count 40, window, channel and invert, where
            ' True matches sign -1.
            Assert.Equal(Samples(2, 1, 0, 40, -1), form.XDataLoad(40, 2, 1, True))
            Assert.Equal(Samples(3, 0, 0, 40), form.XDataLoad(40, 3, 0, False))
        End Using
    End Sub

    ' AMV4000DataClass read by a caller, as the form reads it
    <Fact>
    Public Sub ReadRun_GivesTheRunsValues()
        Dim file As String = RunWriter.WriteRun(mFolder, "run1")
        Dim data As New AMV4000DataClass()
        ' Each Replace changes only the extension, because the folder is named by a GUID and holds
        ' no other .amvinf text.
        data.ReadAMV4000config(file)
        data.ReadAMV4000Standard(file.Replace(".amvinf", ".amvstd"))
        data.ReadAMV4000Transient(file.Replace(".amvinf", ".amvtrans"))
        data.SampleTime()
        Assert.Equal("PROC-7", data.ProcedureName)
        Assert.Equal("Current", data.ChannelName(1))
        ' BlockInterval 5 is the Short that follows BlockSize in the header.
        Assert.Equal(New Integer() {40, 5, 4000, 2}, New Integer() {data.BlockSize, data.BlockInterval, data.ScanRateFreq, data.NumberChannels})
        ' 3 and 4 are the two Int32 values that follow SecCount in the .amvstd.
        Assert.Equal(New Integer() {2, 4, 3, 4}, New Integer() {data.ArcCount, data.SecCount, data.RedFailureAll, data.OrangeFailureAll})
        ' The channel 1 totals are 5 + 1 and 6 + 1. For channel 0, arc 1 writes i = 1 and 2 × i =
        ' 2.
        Assert.Equal(New Integer() {6, 7, 1, 2}, New Integer() {data.RedTotalFailures(1), data.OrangeTotalFailures(1), data.RedFailures(0, 1), data.OrangeFailures(0, 1)})
        ' The values are 20 + 1, 30 + 10 × 1 + 1 and 50 + 10 × 1 + 3, from RunWriter's loops for
        ' channel 1.
        Assert.Equal(New Single() {21, 41, 63}, New Single() {data.MeanProc(1), data.MeanArc(1, 1), data.MeanData(1, 3)})
        Assert.Equal(101L, data.ArcDuration(1))
        Assert.Equal("1", data.KeepDataArc(1))
        Assert.True(data.TransFile)
        ' The value is -(100 × 3 + 39) = -339, the last sample of block 3 on channel 1.
        Assert.Equal(RunWriter.Sample(3, 1, 39), data.TransdataBuffers(3, 1, 39))
        ' A scan rate of 4000 Hz shared by two channels gives 2000 Hz each, which is a 0.5 ms
        ' period.
        Assert.Equal(0.5F, data.SamplePeriod)
    End Sub

    <Fact>
    Public Sub ReadStandard_WithCountsPastItsData_RefusesThem()
        Dim file As String = RunWriter.WriteRun(mFolder, "run1")
        Dim std As String = file.Replace(".amvinf", ".amvstd")
        Using f As New FileStream(std, FileMode.Open), b As New BinaryWriter(f)
            ' The .amvstd begins with the same header as the .amvinf, followed by ArcCount in 4
            ' bytes. This position is therefore SecCount, an Int64, which is overwritten here with
            ' a million.
            f.Position = New FileInfo(file).Length + 4
            b.Write(1000000L)
        End Using
        Dim data As New AMV4000DataClass()
        data.ReadAMV4000config(file)
        ' A plain form serves as the window the answerer leaves alone, so the message box shown by
        ' the read is the one it answers.
        Using form As New Form(), answers As New DialogAnswerer(form)
            data.ReadAMV4000Standard(std)
            Assert.Equal(New String() {"  FILE READ ERROR 03  "}, answers.Messages.ToArray())
        End Using
        ' The test expects the count to be refused and SecCount to stay at 0.
        Assert.Equal(0, data.SecCount)
    End Sub
End Class
