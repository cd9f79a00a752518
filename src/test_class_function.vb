' Loads a set of AMV4000 recordings chosen through a file dialog and charts one block of transient
' voltage and current at a time. FileSearch_Click fills the path box, reads the config, standard
' and transient files into the shared AMVdata object, shows its header fields and draws the block
' selected by the window spinner. The spinner, update and image handlers all copy from
' AMVdata.TransdataBuffers, indexed by window, channel (0 for voltage, 1 for current) and sample.
' The axis text boxes hold times, which the handlers divide by SamplePeriod to get sample indices,
' and the LostFocus handlers check the ranges the user types.
Imports System.IO
Public Class test_class_function
    ''' <summary>
    ''' Single data holder shared by every handler; ReadAMVData refills it each time a file is
    ''' chosen, and every chart series is copied out of its TransdataBuffers.
    ''' </summary>
    Private AMVdata As AMV4000DataClass = New AMV4000DataClass()
    ''' <summary>
    ''' Cleared by the first spinner change, so the ChartDirector licence code is set only once for
    ''' the life of the form.
    ''' </summary>
    Public firsttimein As Boolean = True
    Private Sub FileSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileSearch.Click
        OpenFile()
        ' An empty path means the dialog was cancelled or the file could not be opened, so nothing
        ' is read.
        If FileNameTextBox.Text = "" Then Exit Sub
        ReadAMVData()
        ' When TransFile is not True after reading, the header boxes, the chart and the enabled
        ' state of the controls keep whatever they held before.
        If AMVdata.TransFile <> True Then Exit Sub

        '   This routine sets the time interval between blocks 
        AMVdata.SampleTime()
        TextBox1.Text = AMVdata.ProcedureName
        TextBox2.Text = AMVdata.OperatorName
        TextBox3.Text = AMVdata.RefString
        TextBox4.Text = AMVdata.Description
        TextBox5.Text = AMVdata.FileComment
        TextBox7.Text = AMVdata.ScanRateFreq
        TextBox8.Text = AMVdata.BlockSize
        TextBox9.Text = AMVdata.BlockInterval
        TextBox10.Text = AMVdata.WeldingProcess

        txtXAxisMin.Text = "0"
        ' The default X range spans the whole block in time units. For example, 1000 samples at
        ' SamplePeriod 0.5 give a maximum of CInt(500) - 1 = 499.
        txtXAxisMax.Text = CInt(AMVdata.BlockSize * AMVdata.SamplePeriod) - 1

        ' The arrays are sized from BlockSize, so each window is read as exactly BlockSize
        ' samples, with channel 0 filling voltage and channel 1 filling current.
        Dim TransCurrent(0 To AMVdata.BlockSize - 1) As Double
        Dim TransVoltage(0 To AMVdata.BlockSize - 1) As Double
        Dim Crdr As Integer
        For Crdr = 0 To AMVdata.BlockSize - 1
            TransVoltage(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 0, Crdr)
        Next Crdr

        For Crdr = 0 To AMVdata.BlockSize - 1
            TransCurrent(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 1, Crdr)
        Next Crdr

        Dim XTickLabeltime(0 To AMVdata.BlockSize - 1) As String
        For Crdr = 0 To AMVdata.BlockSize - 1
            ' Each label is the sample's time from the start of the block, converted to String by
            ' the assignment. With SamplePeriod 0.5, sample 3 is labelled 1.5.
            XTickLabeltime(Crdr) = Crdr * AMVdata.SamplePeriod
        Next Crdr

        '   !! - Set to display xAxis number a 10
        Dim XTickSeperation As Integer = CInt(AMVdata.BlockSize / 10)

        ' Zeros are passed for all six axis limits instead of the values in the range boxes; the
        ' spinner handler passes the same zeros.
        AMVdata.TwoGraphDisplay(TransVoltage, TransCurrent, blockgraph, BlockChart2, XTickLabeltime, XTickSeperation, 0, 0, 0, 0, 0, 0)

        ' These controls are enabled only once a load reaches this point.
        numupdn_WindowNo.Enabled = True
        graphdata.Enabled = True
        butGraphImage.Enabled = True
    End Sub


    Private Sub numupdn_WindowNo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numupdn_WindowNo.ValueChanged

        ' This runs once, before the first redraw that the spinner triggers.
        If firsttimein Then
            Dim m As Object = ChartDirector.Chart.setLicenseCode("YOUR-CHARTDIRECTOR-LICENSE-CODE")
            firsttimein = False
        End If

        ' A window number equal to SecCount is rejected. The spinner is stepped back by one, which
        ' fires this handler again for the lower value, and this call then continues drawing with
        ' that same value.
        If (numupdn_WindowNo.Value = AMVdata.SecCount) Then
            MsgBox("End of the transient file has been reached")
            numupdn_WindowNo.Value = numupdn_WindowNo.Value - 1
        End If

        ' This is the same extraction as in FileSearch_Click, with no inversion and no range
        ' limits, so the checkboxes and axis boxes have no effect when paging.
        Dim DataCurrent(0 To AMVdata.BlockSize - 1) As Double
        Dim DataVoltage(0 To AMVdata.BlockSize - 1) As Double
        Dim Crdr As Integer

        For Crdr = 0 To AMVdata.BlockSize - 1
            DataVoltage(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 0, Crdr)
        Next Crdr

        For Crdr = 0 To AMVdata.BlockSize - 1
            DataCurrent(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 1, Crdr)
        Next Crdr

        Dim XTickLabeltime(0 To AMVdata.BlockSize - 1) As String
        For Crdr = 0 To AMVdata.BlockSize - 1
            XTickLabeltime(Crdr) = Crdr * AMVdata.SamplePeriod
        Next Crdr

        '   !! - Set to display xAxis number a 10
        Dim XTickSeperation As Integer = CInt(AMVdata.BlockSize / 10)

        AMVdata.TwoGraphDisplay(DataVoltage, DataCurrent, blockgraph, BlockChart2, XTickLabeltime, XTickSeperation, 0, 0, 0, 0, 0, 0)

    End Sub

    Private Sub butUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdate.Click
        Dim XAxisMin As Integer = CInt(txtXAxisMin.Text)
        Dim XAxisMax As Integer = CInt(txtXAxisMax.Text)
        ' The X axis boxes are in time units and are divided by SamplePeriod to get the first
        ' and last sample indices. For example, with SamplePeriod 0.5, a range of 10 to 499
        ' becomes samples 20 to 998. The Integer assignment rounds, and CInt above throws if
        ' either box holds non-numeric text.
        XAxisMin = XAxisMin / AMVdata.SamplePeriod
        XAxisMax = XAxisMax / AMVdata.SamplePeriod
        ' Only the order of the two values is checked here; the block bounds are checked in the
        ' LostFocus handlers.
        If XAxisMin > XAxisMax Then
            MsgBox("X axis minimum can not be larger than the X axis maximum")
            Exit Sub
        End If

        ' The range is inclusive, so XAxisMax - XAxisMin + 1 samples are copied. Samples 20 to 998
        ' give 979 values, starting at buffer index 20.
        Dim TransCurrent(0 To XAxisMax - XAxisMin) As Double
        Dim TransVoltage(0 To XAxisMax - XAxisMin) As Double
        Dim Crdr As Integer

        For Crdr = 0 To XAxisMax - XAxisMin
            TransVoltage(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 0, Crdr + XAxisMin)
            ' Inversion flips the sign of the copied value only, so the buffer itself is left
            ' unchanged.
            If chkbxInvertV.Checked Then
                TransVoltage(Crdr) = -TransVoltage(Crdr)
            End If
        Next Crdr

        For Crdr = 0 To XAxisMax - XAxisMin
            TransCurrent(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 1, Crdr + XAxisMin)
            If chkbxInvertI.Checked Then
                TransCurrent(Crdr) = -TransCurrent(Crdr)
            End If
        Next Crdr

        Dim XTickLabeltime(0 To XAxisMax - XAxisMin) As String
        For Crdr = 0 To XAxisMax - XAxisMin
            ' Labels restart at zero for the first sample shown. With SamplePeriod 0.5, a range
            ' beginning at sample 20 is labelled 0, 0.5, 1 and so on, not 10, 10.5, 11.
            XTickLabeltime(Crdr) = Crdr * AMVdata.SamplePeriod
        Next Crdr

        '   !! - Set to display xAxis number a 10
        Dim XTickSeperation As Integer = (XAxisMax - XAxisMin) / 10

        ' Unlike the spinner path, this passes the Y limits and the X time values straight from
        ' the boxes, and each CInt throws if its box holds non-numeric text.
        AMVdata.TwoGraphDisplay(TransVoltage, TransCurrent, blockgraph, BlockChart2, XTickLabeltime, XTickSeperation, CInt(TxtBxYVAxisMin.Text), CInt(TxtBxYVAxisMax.Text) _
                , CInt(TxtBxYIAxisMin.Text), CInt(TxtBxYIAxisMax.Text), CInt(txtXAxisMin.Text), CInt(txtXAxisMax.Text))

    End Sub


    ''' <summary>
    ''' Only the chosen path is kept. The stream is opened just to confirm the file can be read,
    ''' then closed in Finally whichever way the Try ends.
    ''' </summary>
    Public Sub OpenFile()
        Dim myStream As Stream = Nothing
        Dim openFileDialog1 As New OpenFileDialog()

        openFileDialog1.InitialDirectory = "c:\"
        ' The filter lists only files ending in .amvinf, which is the extension ReadAMVData
        ' rewrites to find the other two files.
        openFileDialog1.Filter = "AMV4000 inf file (*.inf)|*.amvinf"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.Title = "Input file location"

        If (openFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            Try
                myStream = openFileDialog1.OpenFile()
                If (myStream IsNot Nothing) Then
                    ' This code will just display the fiel name. There is therefore built into this routine
                    ' the opening of the file
                    FileNameTextBox.Text = openFileDialog1.FileName
                Else
                End If
            Catch Ex As Exception
                ' After this message FileNameTextBox keeps whatever path it held before, and the
                ' caller goes on with that path.
                MessageBox.Show("Cannot read file from disk. Original error: " & Ex.Message)
            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (myStream IsNot Nothing) Then
                    myStream.Close()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The three files share a base name, so for run1.amvinf the standard file is run1.amvstd and
    ''' the transient file is run1.amvtrans. Replace with CompareMethod.Text matches the extension
    ''' in any letter case.
    ''' </summary>
    Public Sub ReadAMVData()
        Dim FileName As String
        FileName = FileNameTextBox.Text
        AMVdata.ReadAMV4000config(FileName)
        FileName = Replace(FileName, ".amvinf", ".amvstd", Compare:=CompareMethod.Text)
        AMVdata.ReadAMV4000Standard(FileName)
        FileName = Replace(FileName, ".amvstd", ".amvtrans", Compare:=CompareMethod.Text)
        AMVdata.ReadAMV4000Transient(FileName)
    End Sub

    ''' <summary>
    ''' Copies the first blocksize samples of one channel of one window into a new array and negates
    ''' each value when invert is True.
    ''' </summary>
    Public Function XDataLoad(ByVal blocksize As Integer, ByVal window As Integer, ByVal channel As Integer, _
                    ByVal invert As Boolean) As Double()
        Dim Crdr As Integer = 0
        Dim Data(0 To blocksize - 1) As Double
        For Crdr = 0 To blocksize - 1
            Data(Crdr) = AMVdata.TransdataBuffers(window, channel, Crdr)
            If invert Then
                Data(Crdr) = -Data(Crdr)
            End If

        Next Crdr
        Return Data

    End Function

    ''' <summary>
    ''' Builds the same ranged, optionally inverted series as butUpdate_Click and passes them to
    ''' TwoGraphPrint instead of TwoGraphDisplay.
    ''' </summary>
    Private Sub butGraphImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGraphImage.Click
        Dim XAxisMin As Integer = CInt(txtXAxisMin.Text)
        Dim XAxisMax As Integer = CInt(txtXAxisMax.Text)
        XAxisMin = XAxisMin / AMVdata.SamplePeriod
        XAxisMax = XAxisMax / AMVdata.SamplePeriod
        If XAxisMin > XAxisMax Then
            MsgBox("X axis minimum can not be larger than the X axis maximum")
            Exit Sub
        End If

        ' Here the upper end is exclusive, so samples 20 to 998 give 978 values. When XAxisMin
        ' equals XAxisMax the bound is -1, which gives empty arrays and loops that never run.
        Dim TransCurrent(0 To XAxisMax - XAxisMin - 1) As Double
        Dim TransVoltage(0 To XAxisMax - XAxisMin - 1) As Double
        Dim Crdr As Integer

        For Crdr = 0 To XAxisMax - XAxisMin - 1
            TransVoltage(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 0, Crdr + XAxisMin)
            If chkbxInvertV.Checked Then
                TransVoltage(Crdr) = -TransVoltage(Crdr)
            End If
        Next Crdr

        For Crdr = 0 To XAxisMax - XAxisMin - 1
            TransCurrent(Crdr) = AMVdata.TransdataBuffers(CInt(numupdn_WindowNo.Value), 1, Crdr + XAxisMin)
            If chkbxInvertI.Checked Then
                TransCurrent(Crdr) = -TransCurrent(Crdr)
            End If
        Next Crdr

        Dim XTickLabeltime(0 To XAxisMax - XAxisMin - 1) As String
        For Crdr = 0 To XAxisMax - XAxisMin - 1
            XTickLabeltime(Crdr) = Crdr * AMVdata.SamplePeriod
        Next Crdr

        '   !! - Set to display xAxis number every 10
        Dim XTickSeperation As Integer = (XAxisMax - XAxisMin) / 10

        AMVdata.TwoGraphPrint(TransVoltage, TransCurrent, blockgraph, BlockChart2, XTickLabeltime, XTickSeperation, CInt(TxtBxYVAxisMin.Text), CInt(TxtBxYVAxisMax.Text) _
                , CInt(TxtBxYIAxisMin.Text), CInt(TxtBxYIAxisMax.Text), CInt(txtXAxisMin.Text), CInt(txtXAxisMax.Text))

    End Sub

    
    ''' <summary>
    ''' The voltage limit boxes accept whole values from -100 to 100 inclusive; after each message
    ''' focus goes back to the box so the user can correct it.
    ''' </summary>
    Private Sub TxtBxYVAxisMin_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxYVAxisMin.LostFocus
        If Not (IsNumeric(TxtBxYVAxisMin.Text)) Then
            MsgBox("Y Axis minumum must be numeric")
            TxtBxYVAxisMin.Focus()
            Exit Sub
        End If
        ' Assigning the text to an Integer converts and rounds it, so 12.6 is checked as 13.
        Dim YaxisValue As Integer = TxtBxYVAxisMin.Text
        If YaxisValue < -100 Then
            MsgBox("Y Axis must be greater than -100 V")
            TxtBxYVAxisMin.Focus()
            Exit Sub
        End If

        If YaxisValue > 100 Then
            MsgBox("Y axis can only be 100 V as a maximum")
            TxtBxYVAxisMin.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' This applies the same numeric and ±100 checks as the voltage minimum box.
    ''' </summary>
    Private Sub TxtBxYVAxisMax_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxYVAxisMax.LostFocus
        If Not (IsNumeric(TxtBxYVAxisMax.Text)) Then
            MsgBox("Y Axis minumum must be numeric")
            TxtBxYVAxisMax.Focus()
            Exit Sub
        End If
        Dim YaxisValue As Integer = TxtBxYVAxisMax.Text
        If YaxisValue < -100 Then
            MsgBox("Y Axis must be greater than -100 V")
            TxtBxYVAxisMax.Focus()
            Exit Sub
        End If

        If YaxisValue > 100 Then
            MsgBox("Y axis can only be 100 V as a maximum")
            TxtBxYVAxisMax.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' The current limit boxes use the same checks with limits of -1000 to 1000.
    ''' </summary>
    Private Sub TxtBxYIAxisMin_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxYIAxisMin.LostFocus
        If Not (IsNumeric(TxtBxYIAxisMin.Text)) Then
            MsgBox("Y Axis minumum must be numeric")
            TxtBxYIAxisMin.Focus()
            Exit Sub
        End If
        Dim YaxisValue As Integer = TxtBxYIAxisMin.Text
        If YaxisValue < -1000 Then
            MsgBox("Y Axis must be greater than -1000 A")
            TxtBxYIAxisMin.Focus()
            Exit Sub
        End If

        If YaxisValue > 1000 Then
            MsgBox("Y axis can only be 1000 A as a maximum")
            TxtBxYIAxisMin.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub TxtBxYIAxisMax_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBxYIAxisMax.LostFocus
        If Not (IsNumeric(TxtBxYIAxisMax.Text)) Then
            MsgBox("Y Axis minumum must be numeric")
            TxtBxYIAxisMax.Focus()
            Exit Sub
        End If
        Dim YaxisValue As Integer = TxtBxYIAxisMax.Text
        If YaxisValue < -1000 Then
            MsgBox("Y Axis must be greater than -1000 A")
            TxtBxYIAxisMax.Focus()
            Exit Sub
        End If

        If YaxisValue > 1000 Then
            MsgBox("Y axis can only be 1000 A as a maximum")
            TxtBxYIAxisMax.Focus()
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' X boxes must lie between 0 and the block duration BlockSize * SamplePeriod. For example,
    ''' 1000 samples at 0.5 allow 0 to 500.
    ''' </summary>
    Private Sub txtXAxisMin_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXAxisMin.LostFocus
        If Not (IsNumeric(txtXAxisMin.Text)) Then
            MsgBox("X Axis minumum must be numeric")
            txtXAxisMin.Focus()
            Exit Sub
        End If

        Dim XaxisValue As Integer = txtXAxisMin.Text
        If XaxisValue < 0 Then
            MsgBox("X Axis must be greater than 0")
            txtXAxisMin.Focus()
            Exit Sub
        End If

        If XaxisValue > AMVdata.BlockSize * AMVdata.SamplePeriod Then
            MsgBox("X axis can not be larger than the block time")
            txtXAxisMin.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub txtXAxisMax_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXAxisMax.LostFocus
        If Not (IsNumeric(txtXAxisMax.Text)) Then
            MsgBox("Y Axis minumum must be numeric")
            txtXAxisMax.Focus()
            Exit Sub
        End If

        Dim XaxisValue As Integer = txtXAxisMax.Text
        If XaxisValue < 0 Then
            MsgBox("X Axis must be greater than 0")
            txtXAxisMax.Focus()
            Exit Sub
        End If

        ' This branch does not exit, so the ordering test below still runs after an out-of-range
        ' maximum.
        If XaxisValue > AMVdata.BlockSize * AMVdata.SamplePeriod Then
            MsgBox("X axis can not be larger than the block time")
            txtXAxisMax.Focus()
        End If

        ' AndAlso skips the CInt of the minimum box when that box is not numeric; the maximum box
        ' has already been shown to be numeric above.
        If IsNumeric(txtXAxisMin.Text) AndAlso (CInt(txtXAxisMin.Text) > CInt(txtXAxisMax.Text)) Then
            MsgBox("X axis can be larger than the block time")
            txtXAxisMin.Focus()
            Exit Sub
        End If

    End Sub

End Class
