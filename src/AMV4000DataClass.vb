Imports System.IO
Imports ChartDirector

Public Class AMV4000DataClass

    ''' <summary>
    ''' Backing field for adsnum. ReadAMV4000config fills it from an Int64 in the file, so the value
    ''' is narrowed to Integer on assignment.
    ''' </summary>
    Private madsnum As Integer
    Private mSerialNum, mPurchaseDate As String
    Private mSWVersion As Single
    Private mLastCalDate, mNextCalDate As String
    Private mDateStarted, mTimeStarted, mDateCompleted, mTimeCompleted As String

    Private mProcedureName, mOperatorName, mRefstring, mDescription, mFileComment As String
    Private mTransFile As Boolean

    Private mWeldingProcess, mProcessPulsed, mProcessAC As Integer

    Private mSaveOption As Integer
    ''' <summary>
    ''' mBolckSize backs BlockSize. It sets the sample count per channel per block in the transient
    ''' file and its size check. mMinArcTimeint holds the same minimum arc time as mMinArcTime, but
    ''' as an Int16 read in milliseconds.
    ''' </summary>
    Private mMinArcTimeint, mBolckSize, mBlockInterval, mScanRate, mScanRateFreq As Integer

    Private mTrigChan, mTLevel1, mTLevel2, mTrigDel, mTrigDelay As Integer
    Private mTrigLevel1, mTrigLevel2, mMinArcTime As Single

    ''' <summary>
    ''' Has nine slots (0–8), and ReadAMV4000config fills all nine from consecutive Int16 values.
    ''' </summary>
    Public InterPasson(8) As Integer

    ''' <summary>
    ''' Has eight flags (0–7), one byte each in the file. Each True entry makes ReadAMV4000Standard
    ''' read one more per-channel block and one more series of per-second values. It also makes
    ''' ReadAMV4000Transient read one more run of samples per block, so these flags decide how many
    ''' bytes both readers consume.
    ''' </summary>
    Public LogChan(7) As Boolean
    ''' <summary>
    ''' The alarm arrays have nine slots, but the config reader only fills indices 0–7, one Boolean
    ''' and four Singles per channel.
    ''' </summary>
    Public Alarmson(8) As Boolean
    Public Alarm1Min(8), Alarm1Max(8), Alarm2Min(8), Alarm2Max(8) As Single
    Private mNumberChannels As Integer
    ''' <summary>
    ''' Indices 0–7 are filled by the config reader. ChannelName(1) becomes the title of the second
    ''' chart in both graph routines.
    ''' </summary>
    Public ChannelName(8) As String
    Public ChannelGain(8), ChannelOffset(8) As Single

    ''' <summary>
    ''' These arrays start with three elements and are resized to ArcCount + 2 elements by
    ''' ReadAMV4000Standard.
    ''' </summary>
    Public ArcDuration(2) As Long
    Public ArcDurationReal(2) As Single

    ''' <summary>
    ''' After ReadAMV4000Standard, the first index is the channel (0–8, with 0–7 read from the
    ''' file). The second index is the arc for MeanArc and the per-second position for MeanData.
    ''' </summary>
    Public MeanData(2, 2), MeanArc(2, 2) As Single
    Private mWeldLength, mHeatinput, mArcEnergy As Single
    Private mSamplePeriod As Single
    Private mArcCount, mSecCount As Integer

    ''' <summary>
    ''' Per-channel failure totals, read once for each logged channel after that channel's arc
    ''' records.
    ''' </summary>
    Public RedTotalFailures(8), OrangeTotalFailures(8) As Integer
    Public RedFailures(2, 2), OrangeFailures(2, 2) As Integer
    ''' <summary>
    ''' Per-arc counters with no channel index. Each logged channel's arc loop rewrites them, so the
    ''' last logged channel's values are the ones kept.
    ''' </summary>
    Public RedFailuresarc(2), OrangeFailuresarc(2) As Integer
    ''' <summary>
    ''' These keep their initial 3 x 3 size unless the matching ProcessAC or ProcessPulsed test in
    ''' ReadAMV4000Standard resizes them.
    ''' </summary>
    Public RMSArc(2, 2), RMSData(2, 2) As Single
    Public MeanArcPkLevel(2, 2), MeanArcBkLevel(2, 2), MeanArcPkTime(2, 2), MeanArcBkTime(2, 2) As Single
    Public MeanPkLevel(2, 2), MeanBkLevel(2, 2), MeanPkTime(2, 2), MeanBKTime(2, 2) As Single
    Private mRedFailureAll, mOrangeFailuresAll As Integer
    ''' <summary>
    ''' Byte length of the config file. ReadAMV4000Transient uses it as the size of the header that
    ''' comes before the sample data.
    ''' </summary>
    Private mConfigFileLength As Long
    ''' <summary>
    ''' Whole-procedure values per channel, read at the start of each logged channel's block in the
    ''' standard file.
    ''' </summary>
    Public MeanProc(8), RMSProc(8), PKLevelProc(8), BKLevelProc(8), PKTimeProc(8), BKTimeProc(8) As Single

    ''' <summary>
    ''' One entry per arc, each holding an Int16 from the end of the standard file, stored as its
    ''' decimal string.
    ''' </summary>
    Public KeepDataArc(2) As String

    ''' <summary>
    ''' Resized by ReadAMV4000Transient to (block 0–255, channel 0–7, sample 0–BlockSize).
    ''' </summary>
    Public TransdataBuffers(1, 1, 1) As Single


    ''' <summary>
    ''' Integer property that the config reader assigns from an Int64. A file value outside the
    ''' Integer range raises an OverflowException during the read.
    ''' </summary>
    Public Property adsnum() As Integer

        Get
            adsnum = madsnum
        End Get
        Set(ByVal value As Integer)
            madsnum = value
        End Set
    End Property

    Public Property SerialNum() As String

        Get
            SerialNum = mSerialNum
        End Get

        Set(ByVal value As String)
            mSerialNum = value
        End Set

    End Property

    Public Property PurchaseDate() As String

        Get
            PurchaseDate = mPurchaseDate
        End Get

        Set(ByVal value As String)
            mPurchaseDate = value
        End Set

    End Property

    Public Property SWVersion() As Single

        Get
            SWVersion = mSWVersion
        End Get

        Set(ByVal value As Single)
            mSWVersion = value
        End Set

    End Property

    Public Property LastCalDate() As String

        Get
            LastCalDate = mLastCalDate
        End Get

        Set(ByVal value As String)
            mLastCalDate = value
        End Set

    End Property


    Public Property NextCalDate() As String

        Get
            NextCalDate = mNextCalDate
        End Get

        Set(ByVal value As String)
            mNextCalDate = value
        End Set

    End Property

    Public Property DateStarted() As String

        Get
            DateStarted = mDateStarted
        End Get

        Set(ByVal value As String)
            mDateStarted = value
        End Set

    End Property


    Public Property TimeStarted() As String

        Get
            TimeStarted = mTimeStarted
        End Get

        Set(ByVal value As String)
            mTimeStarted = value
        End Set

    End Property


    Public Property DateCompleted() As String

        Get
            DateCompleted = mDateCompleted
        End Get

        Set(ByVal value As String)
            mDateCompleted = value
        End Set

    End Property

    Public Property TimeCompleted() As String

        Get
            TimeCompleted = mTimeCompleted
        End Get

        Set(ByVal value As String)
            mTimeCompleted = value
        End Set

    End Property

    Public Property ProcedureName() As String

        Get
            ProcedureName = mProcedureName
        End Get

        Set(ByVal value As String)
            mProcedureName = value
        End Set

    End Property

    Public Property OperatorName() As String

        Get
            OperatorName = mOperatorName
        End Get

        Set(ByVal value As String)
            mOperatorName = value
        End Set

    End Property

    Public Property RefString() As String

        Get
            RefString = mRefstring
        End Get

        Set(ByVal value As String)
            mRefstring = value
        End Set

    End Property


    Public Property Description() As String

        Get
            Description = mDescription
        End Get

        Set(ByVal value As String)
            mDescription = value
        End Set

    End Property

    Public Property FileComment() As String

        Get
            FileComment = mFileComment
        End Get

        Set(ByVal value As String)
            mFileComment = value
        End Set

    End Property

    Public Property TransFile() As Boolean

        Get
            TransFile = mTransFile
        End Get

        Set(ByVal value As Boolean)
            mTransFile = value
        End Set

    End Property


    Public Property WeldingProcess() As Integer

        Get
            WeldingProcess = mWeldingProcess
        End Get

        Set(ByVal value As Integer)
            mWeldingProcess = value
        End Set

    End Property

    Public Property ProcessPulsed() As Integer

        Get
            ProcessPulsed = mProcessPulsed
        End Get

        Set(ByVal value As Integer)
            mProcessPulsed = value
        End Set

    End Property


    Public Property ProcessAC() As Integer

        Get
            ProcessAC = mProcessAC
        End Get

        Set(ByVal value As Integer)
            mProcessAC = value
        End Set

    End Property

    Public Property SaveOption() As Integer

        Get
            SaveOption = mSaveOption
        End Get

        Set(ByVal value As Integer)
            mSaveOption = value
        End Set

    End Property

    Public Property BlockSize() As Integer

        Get
            BlockSize = mBolckSize
        End Get

        Set(ByVal value As Integer)
            mBolckSize = value
        End Set

    End Property


    Public Property BlockInterval() As Integer

        Get
            BlockInterval = mBlockInterval
        End Get

        Set(ByVal value As Integer)
            mBlockInterval = value
        End Set

    End Property


    Public Property ScanRate() As Integer

        Get
            ScanRate = mScanRate
        End Get

        Set(ByVal value As Integer)
            mScanRate = value
        End Set

    End Property

    ''' <summary>
    ''' Assigned from an Int64 in the config file. SampleTime and the older-version time conversion
    ''' in ReadAMV4000Standard both divide by it.
    ''' </summary>
    Public Property ScanRateFreq() As Integer

        Get
            ScanRateFreq = mScanRateFreq
        End Get

        Set(ByVal value As Integer)
            mScanRateFreq = value
        End Set

    End Property

    Public Property TrigChan() As Integer

        Get
            TrigChan = mTrigChan
        End Get

        Set(ByVal value As Integer)
            mTrigChan = value
        End Set

    End Property


    Public Property TLevel1() As Integer

        Get
            TLevel1 = mTLevel1
        End Get

        Set(ByVal value As Integer)
            mTLevel1 = value
        End Set

    End Property

    Public Property TrigLevel1() As Single

        Get
            TrigLevel1 = mTrigLevel1
        End Get

        Set(ByVal value As Single)
            mTrigLevel1 = value
        End Set

    End Property

    Public Property TLevel2() As Integer

        Get
            TLevel2 = mTLevel2
        End Get

        Set(ByVal value As Integer)
            mTLevel2 = value
        End Set

    End Property

    Public Property TrigLevel2() As Single

        Get
            TrigLevel2 = mTrigLevel2
        End Get

        Set(ByVal value As Single)
            mTrigLevel2 = value
        End Set

    End Property

    Public Property TrigDel() As Integer

        Get
            TrigDel = mTrigDel
        End Get

        Set(ByVal value As Integer)
            mTrigDel = value
        End Set

    End Property

    ''' <summary>
    ''' Stored in the file as a Single and rounded by CInt to the nearest integer, with halves going
    ''' to the even neighbour (2.5 becomes 2).
    ''' </summary>
    Public Property TrigDelay() As Integer

        Get
            TrigDelay = mTrigDelay
        End Get

        Set(ByVal value As Integer)
            mTrigDelay = value
        End Set

    End Property


    Public Property MinArcTime() As Single

        Get
            MinArcTime = mMinArcTime
        End Get

        Set(ByVal value As Single)
            mMinArcTime = value
        End Set

    End Property


    Public Property MinArcTimeint() As Integer

        Get
            MinArcTimeint = mMinArcTimeint
        End Get

        Set(ByVal value As Integer)
            mMinArcTimeint = value
        End Set

    End Property

    Public Property NumberChannels() As Integer

        Get
            NumberChannels = mNumberChannels
        End Get

        Set(ByVal value As Integer)
            mNumberChannels = value
        End Set

    End Property


    Public Property WeldLength() As Single

        Get
            WeldLength = mWeldLength
        End Get

        Set(ByVal value As Single)
            mWeldLength = value
        End Set

    End Property


    Public Property Heatinput() As Single

        Get
            Heatinput = mHeatinput
        End Get

        Set(ByVal value As Single)
            mHeatinput = value
        End Set

    End Property


    Public Property ArcEnergy() As Single

        Get
            ArcEnergy = mArcEnergy
        End Get

        Set(ByVal value As Single)
            mArcEnergy = value
        End Set

    End Property

    Public Property SamplePeriod() As Single

        Get
            SamplePeriod = mSamplePeriod
        End Get

        Set(ByVal value As Single)
            mSamplePeriod = value
        End Set

    End Property

    Public Property ArcCount() As Integer

        Get
            ArcCount = mArcCount
        End Get

        Set(ByVal value As Integer)
            mArcCount = value
        End Set

    End Property


    ''' <summary>
    ''' Set only after ReadAMV4000Standard has range-checked the Int64 from the file.
    ''' ReadAMV4000Transient uses it to choose the number of blocks to read.
    ''' </summary>
    Public Property SecCount() As Integer

        Get
            SecCount = mSecCount
        End Get

        Set(ByVal value As Integer)
            mSecCount = value
        End Set

    End Property


    Public Property RedFailureAll() As Integer

        Get
            RedFailureAll = mRedFailureAll
        End Get

        Set(ByVal value As Integer)
            mRedFailureAll = value
        End Set

    End Property


    Public Property OrangeFailureAll() As Integer

        Get
            OrangeFailureAll = mOrangeFailuresAll
        End Get

        Set(ByVal value As Integer)
            mOrangeFailuresAll = value
        End Set

    End Property

    Public Property ConfigFileLength() As Long

        Get
            ConfigFileLength = mConfigFileLength
        End Get

        Set(ByVal value As Long)
            mConfigFileLength = value
        End Set

    End Property

    ''' <summary>
    ''' Reads the settings header of a run file into this object's properties and arrays. It must
    ''' run before ReadAMV4000Standard and ReadAMV4000Transient, which depend on SWVersion, LogChan,
    ''' ProcessAC, ProcessPulsed, NumberChannels, ScanRateFreq, BlockSize and ConfigFileLength from
    ''' it. Returns "0" after a full read, and Nothing when the identifier does not match.
    ''' </summary>
    Public Function ReadAMV4000config(ByVal fpath) As String
        Dim idtfile As String
        Dim fileinfo As New FileInfo(fpath)

        ' Recorded before parsing. The transient reader treats this length as the header size of
        ' the transient file.
        ConfigFileLength = fileinfo.Length

        ' Setup file structures
        Dim fstr As New FileStream(fpath, FileMode.Open)
        ' BinaryReader reads strings with a length prefix and numbers in fixed widths (Boolean 1
        ' byte, Int16 2, Int32 and Single 4, Int64 8). Every read below must match the writer's
        ' field order and width, or each later field is misaligned.
        Dim astr As New BinaryReader(fstr)
        Dim i As Integer
        Dim mystring As String
        Dim mylen, vversion, dinumber As Integer
        Try
        With Me

            ' Read file header

            idtfile = RTrim(astr.ReadString)
            ' On a mismatch the message is shown and the function exits. The Finally block still
            ' closes both streams, and the return value stays unassigned.
            If (StrComp(idtfile, "AMV4000 RUN FILE") <> 0) Then
               MessageBox.Show("  FILE READ ERROR 06  ", " CANNOT LOAD FILE ! ", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
               Exit Function
            End If

            adsnum = astr.ReadInt64
            ' Unlike the strings around it, the serial number is kept without RTrim.
            SerialNum = astr.ReadString
            PurchaseDate = RTrim(astr.ReadString)
            SWVersion = astr.ReadSingle
            LastCalDate = RTrim(astr.ReadString)
            NextCalDate = RTrim(astr.ReadString)
            DateStarted = RTrim(astr.ReadString)
            TimeStarted = RTrim(astr.ReadString)
            DateCompleted = RTrim(astr.ReadString)
            TimeCompleted = RTrim(astr.ReadString)
            ProcedureName = RTrim(astr.ReadString)
            OperatorName = RTrim(astr.ReadString)
            RefString = RTrim(astr.ReadString)
            Description = RTrim(astr.ReadString)
            FileComment = RTrim(astr.ReadString)

            'Read procedure parameters and status
            WeldingProcess = astr.ReadInt32
            ProcessPulsed = astr.ReadInt32
            ' The version becomes hundredths, for example 1.71 gives 171, so one extra Int32 is
            ' read, while 1.70 gives 170 and it is not. CInt rounds to nearest, so a Single such
            ' as 170.99998 still becomes 171.
            vversion = CInt(SWVersion * 100)
            If vversion > 170 Then
                ' This value is read only to keep the stream position in step with the layout and
                ' is not stored.
                dinumber = astr.ReadInt32
            End If
            ProcessAC = astr.ReadInt32
            For i = 0 To 7
                LogChan(i) = astr.ReadBoolean

            Next i

            SaveOption = astr.ReadInt32
            BlockSize = astr.ReadInt32
            ' BlockInterval and ScanRate are Int16 fields in the file, widened into Integer
            ' properties.
            BlockInterval = astr.ReadInt16
            ScanRate = astr.ReadInt16
            ' An Int64 in the file, narrowed to the Integer property. A value beyond Integer range
            ' throws, and the Finally block then closes the streams.
            ScanRateFreq = astr.ReadInt64
            TrigChan = astr.ReadInt32
            TLevel1 = astr.ReadInt32
            TrigLevel1 = astr.ReadSingle
            TLevel2 = astr.ReadInt32
            TrigLevel2 = astr.ReadSingle
            TrigDel = astr.ReadInt32
            TrigDelay = CInt(astr.ReadSingle)

            MinArcTime = astr.ReadSingle   'in %
            MinArcTimeint = astr.ReadInt16   ' in mSec

            ' Nine Int16 values for indices 0–8, which uses the full size of InterPasson.
            For i = 0 To 8
                InterPasson(i) = astr.ReadInt16
            Next i

            ' Each channel's alarm record is 17 bytes: one Boolean and four Singles.
            For i = 0 To 7
                Alarmson(i) = astr.ReadBoolean
                Alarm1Min(i) = astr.ReadSingle
                Alarm1Max(i) = astr.ReadSingle
                Alarm2Min(i) = astr.ReadSingle
                Alarm2Max(i) = astr.ReadSingle
            Next i


            ' Each channel record is a length-prefixed name (not trimmed) followed by gain and
            ' offset Singles.
            For i = 0 To 7
                ChannelName(i) = astr.ReadString
                ChannelGain(i) = astr.ReadSingle   ' cal gain
                ChannelOffset(i) = astr.ReadSingle  ' cal offset
            Next i

            NumberChannels = astr.ReadInt32
            WeldLength = astr.ReadSingle
            Heatinput = astr.ReadSingle
            ArcEnergy = astr.ReadSingle

            ' A string of length 110 ends the header. Any other length only shows a message: the
            ' values already assigned are kept and the function still returns "0".
            mystring = astr.ReadString
            mylen = Len(mystring)
            If mylen <> 110 Then
                MessageBox.Show("FILE READ ERROR 02 - CANNOT LOAD FILE ! L=" & mylen)
            End If

            ' End file structures

        End With


        Finally
            ' Runs on every exit path, including the early Exit Function and any exception from a
            ' read.
            astr.Close()
            fstr.Close()
        End Try
        ' The function is declared As String, so the 0 is converted to "0".
        ReadAMV4000config = 0
    End Function

    ''' <summary>
    ''' Reads the measured results from a standard run file. It first skips a header laid out like
    ''' the config file, then checks ArcCount and SecCount against the bytes left in the file. It
    ''' then resizes the result arrays and reads per-channel, per-arc and per-second values for each
    ''' channel flagged in LogChan. It relies on ReadAMV4000config having set SWVersion, LogChan,
    ''' ProcessAC, ProcessPulsed, NumberChannels and ScanRateFreq. On every path, including errors,
    ''' it returns "0".
    ''' </summary>
    Public Function ReadAMV4000Standard(ByVal fpath) As String

        Dim idtfile As String

        Dim i As Integer
        Dim header2, mystring As String
        Dim j, mylen, vversion, dinumber As Integer
        ' This local Long hides the adsnum property inside this function, so the identifier read
        ' below does not change the property.
        Dim adsnum As Long
        Dim mydummy As Boolean
        Dim dtime As Integer
        Dim myfloat As Single

        ' A missing file only shows a message. No property or array is changed, and the function
        ' still returns "0".
        If Not File.Exists(fpath) Then
            MessageBox.Show("Standard file not prestent")

        Else

            ' Setup file structures
            Dim fstr As New FileStream(fpath, FileMode.Open)
            Dim astr As New BinaryReader(fstr)


            ' Read file header

            idtfile = RTrim(astr.ReadString)
            ' Unlike ReadAMV4000config, a mismatch here only shows a message and parsing
            ' continues.
            If (StrComp(idtfile, "AMV4000 RUN FILE") <> 0) Then _
            MessageBox.Show("  FILE READ ERROR 01  ", " CANNOT LOAD STANDARD FILE ! ", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)

            ' From here to the length-110 string, the reader walks the same fields that
            ' ReadAMV4000config stores and discards them. Both readers must change together if the
            ' header layout changes.
            adsnum = astr.ReadInt64
            header2 = astr.ReadString

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)
            header2 = RTrim(astr.ReadString)

            dtime = astr.ReadInt32
            dtime = astr.ReadInt32
            ' Uses the SWVersion already held by this object, not the Single just read into
            ' myfloat, to decide whether the optional Int32 is present.
            vversion = CInt(SWVersion * 100)
            If vversion > 170 Then

                dinumber = astr.ReadInt32
            End If

            dtime = astr.ReadInt32
            mydummy = astr.ReadBoolean

            mydummy = astr.ReadBoolean

            mydummy = astr.ReadBoolean

            mydummy = astr.ReadBoolean

            mydummy = astr.ReadBoolean


            mydummy = astr.ReadBoolean

            mydummy = astr.ReadBoolean

            mydummy = astr.ReadBoolean

            dtime = astr.ReadInt32
            dtime = astr.ReadInt32

            'scan rate

            dtime = astr.ReadInt16
            dtime = astr.ReadInt16

            'scan rate freq
            adsnum = astr.ReadInt64
            'trig chan & level1

            dtime = astr.ReadInt32
            dtime = astr.ReadInt32
            myfloat = astr.ReadSingle
            'trig level2

            dtime = astr.ReadInt32
            myfloat = astr.ReadSingle

            'Delay
            dtime = astr.ReadInt32
            myfloat = astr.ReadSingle

            myfloat = astr.ReadSingle
            'min arc time
            dtime = astr.ReadInt16


            ' Nine Int16 values, matching InterPasson in the config reader.
            For i = 0 To 8
                dtime = astr.ReadInt16
            Next i

            ' scale alarms etc
            For i = 1 To 8
                mydummy = astr.ReadBoolean
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

            Next i

            ' scale stuff

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)

            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle


            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            header2 = RTrim(astr.ReadString)
            myfloat = astr.ReadSingle
            myfloat = astr.ReadSingle

            ' NumberChannels, followed by weld length, heat input and arc energy, all discarded.
            dtime = astr.ReadInt32
            myfloat = astr.ReadSingle

            myfloat = astr.ReadSingle

            myfloat = astr.ReadSingle

            mystring = astr.ReadString
            mylen = Len(mystring)
            ' On a wrong trailer length, the streams are closed and no result array is touched.
            ' Control then falls through to return "0".
            If mylen <> 110 Then
                MessageBox.Show("  FILE READ ERROR 02  ", " CANNOT LOAD STANDARD FILE ! ", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                astr.Close()
                fstr.Close()
            Else

                ' ArcCount is an Int32 in the file, while the second count is an Int64 that is
                ' held in a Long until it has been checked.
                ArcCount = astr.ReadInt32
                Dim rawSecCount As Long = astr.ReadInt64

                RedFailureAll = astr.ReadInt32
                OrangeFailureAll = astr.ReadInt32

                ' Counts must fit the data that remains in the file
                Dim remainingBytes As Long = fstr.Length - fstr.Position
                Dim anyLogged As Boolean = Array.IndexOf(Of Boolean)(LogChan, True) >= 0
                ' Capping the count at Integer.MaxValue - 2 keeps SecCount + 1, used as an array
                ' bound below, inside Integer range.
                If ArcCount < 0 OrElse rawSecCount < 0 OrElse rawSecCount > Integer.MaxValue - 2 OrElse _
                   CLng(ArcCount) > remainingBytes \ 2 OrElse _
                   (anyLogged AndAlso rawSecCount > remainingBytes \ 4) Then
                    MessageBox.Show("  FILE READ ERROR 03  ", " CANNOT LOAD STANDARD FILE ! ", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                    astr.Close()
                    fstr.Close()
                    ReadAMV4000Standard = 0
                    Exit Function
                End If
                ' The range check above guarantees this CInt conversion cannot overflow.
                SecCount = CInt(rawSecCount)

                ' The upper bound ArcCount + 1 gives ArcCount + 2 elements, but only indices 0 to
                ' ArcCount - 1 are read from the file.
                ReDim ArcDuration(ArcCount + 1)
                ReDim ArcDurationReal(ArcCount + 1)

                For i = 0 To ArcCount + 1
                    ArcDuration(i) = 0
                    ArcDurationReal(i) = 0
                Next i


                ' The first dimension runs 0–8 and the second runs 0 to SecCount + 1, so, for
                ' example, SecCount 10 gives 9 x 12 cells.
                ReDim MeanData(8, SecCount + 1)

                For j = 0 To 8
                    For i = 0 To SecCount + 1
                        MeanData(j, i) = 0
                    Next i
                Next j


                ReDim MeanArc(8, ArcCount + 1)
                ReDim RedFailures(8, ArcCount + 1)
                ReDim OrangeFailures(8, ArcCount + 1)
                For j = 0 To 8
                    For i = 0 To ArcCount + 1
                        MeanArc(j, i) = 0.0
                        RedFailures(j, i) = 0
                        OrangeFailures(j, i) = 0
                    Next i
                Next j


                ReDim RedFailuresarc(ArcCount + 1)
                ReDim OrangeFailuresarc(ArcCount + 1)
                For i = 0 To ArcCount + 1
                    RedFailuresarc(i) = 0
                    OrangeFailuresarc(i) = 0
                Next i


                ' ProcessAC is an Integer, and comparing it with True converts True to -1. This
                ' block, and every other ProcessAC test below, therefore runs only when the stored
                ' value is -1.
                If (ProcessAC = True) Then
                    ReDim RMSArc(8, ArcCount + 1)
                    ReDim RMSData(8, SecCount + 1)


                    For j = 0 To 8
                        For i = 0 To ArcCount + 1
                            RMSArc(j, i) = 0.0
                        Next i
                    Next j

                    For j = 0 To 8
                        For i = 0 To SecCount + 1
                            RMSData(j, i) = 0.0
                        Next i
                    Next j

                End If

                ' The same conversion applies to ProcessPulsed: the pulse arrays are resized, and
                ' the pulse fields read, only when the stored value is -1.
                If (ProcessPulsed = True) Then
                    ReDim MeanArcPkLevel(8, ArcCount + 1)
                    ReDim MeanArcBkLevel(8, ArcCount + 1)
                    ReDim MeanArcPkTime(8, ArcCount + 1)
                    ReDim MeanArcBkTime(8, ArcCount + 1)
                    For j = 0 To 8
                        For i = 0 To ArcCount + 1
                            MeanArcPkLevel(j, i) = 0.0
                            MeanArcBkLevel(j, i) = 0.0
                            MeanArcPkTime(j, i) = 0.0
                            MeanArcBkTime(j, i) = 0.0
                        Next i
                    Next j

                    ReDim MeanPkLevel(8, SecCount + 1)
                    ReDim MeanBkLevel(8, SecCount + 1)
                    ReDim MeanPkTime(8, SecCount + 1)
                    ReDim MeanBKTime(8, SecCount + 1)
                    For j = 0 To 8
                        For i = 0 To SecCount + 1
                            MeanPkLevel(j, i) = 0.0
                            MeanBkLevel(j, i) = 0.0
                            MeanPkTime(j, i) = 0.0
                            MeanBKTime(j, i) = 0.0
                        Next i
                    Next j
                End If
                ' For each logged channel the file holds: the whole-procedure mean, an optional
                ' RMS value and four optional pulse values, then ArcCount arc records, then two
                ' failure totals. The AC and pulsed flags must match the writer, or every later
                ' read shifts.
                For j = 0 To 7
                    If (LogChan(j) = True) Then
                        MeanProc(j) = astr.ReadSingle
                        If (ProcessAC = True) Then RMSProc(j) = astr.ReadSingle
                        If (ProcessPulsed = True) Then
                            PKLevelProc(j) = astr.ReadSingle
                            BKLevelProc(j) = astr.ReadSingle
                            PKTimeProc(j) = astr.ReadSingle
                            BKTimeProc(j) = astr.ReadSingle
                        End If

                        ' Each arc record is Int64 duration, Single real duration, Single mean,
                        ' optional RMS, four optional pulse Singles and four Int32 failure counts,
                        ' at least 32 bytes in total.
                        For i = 0 To ArcCount - 1

                            ' Only the channel-indexed arrays keep separate values per channel.
                            ' These arc-level values are rewritten by every logged channel.
                            ArcDuration(i) = astr.ReadInt64
                            ArcDurationReal(i) = astr.ReadSingle
                            MeanArc(j, i) = astr.ReadSingle
                            If (ProcessAC = True) Then RMSArc(j, i) = astr.ReadSingle
                            If (ProcessPulsed = True) Then
                                MeanArcPkLevel(j, i) = astr.ReadSingle
                                MeanArcBkLevel(j, i) = astr.ReadSingle
                                MeanArcPkTime(j, i) = astr.ReadSingle
                                MeanArcBkTime(j, i) = astr.ReadSingle

                            End If

                            RedFailures(j, i) = astr.ReadInt32
                            OrangeFailures(j, i) = astr.ReadInt32

                            RedFailuresarc(i) = astr.ReadInt32
                            OrangeFailuresarc(i) = astr.ReadInt32

                        Next i

                        RedTotalFailures(j) = astr.ReadInt32

                        OrangeTotalFailures(j) = astr.ReadInt32

                    End If

                Next j


                ' The per-second data starts only after all channels' arc blocks have been read,
                ' again one series for each logged channel in channel order.
                For j = 0 To 7
                    If (LogChan(j) = True) Then
                        For i = 0 To SecCount - 1


                            MeanData(j, i) = astr.ReadSingle
                            If (ProcessAC = True) Then RMSData(j, i) = astr.ReadSingle
                            If (ProcessPulsed = True) Then
                                MeanPkLevel(j, i) = astr.ReadSingle
                                MeanBkLevel(j, i) = astr.ReadSingle
                                MeanPkTime(j, i) = astr.ReadSingle
                                MeanBKTime(j, i) = astr.ReadSingle
                                ' Files older than version 1.79 have their peak and background
                                ' times multiplied by 1000 * NumberChannels / ScanRateFreq, the
                                ' same period that SampleTime computes. For example, with 2
                                ' channels at 10000 the factor is 0.2, so 50 becomes 10.
                                If (vversion < 179) Then
                                    MeanPkTime(j, i) = (MeanPkTime(j, i) * (1000 * NumberChannels / CSng(ScanRateFreq)))
                                    MeanBKTime(j, i) = (MeanBKTime(j, i) * (1000 * NumberChannels / CSng(ScanRateFreq)))
                                End If
                            End If

                        Next i

                    End If

                Next j

                ' The final block is one Int16 per arc, with no per-channel repetition, which is
                ' the basis of the ArcCount byte bound above.
                ReDim KeepDataArc(ArcCount + 1)
                For i = 0 To ArcCount - 1
                    KeepDataArc(i) = CStr(astr.ReadInt16)
                Next i

                astr.Close()
                fstr.Close()

            End If

        End If

        ' Reached after success, after a missing file and after the trailer error. In each case
        ' the String result is "0".
        ReadAMV4000Standard = 0
    End Function


    ''' <summary>
    ''' Loads the raw sample blocks of a transient file into TransdataBuffers and records in
    ''' TransFile whether it succeeded. It skips a header laid out like the config file, then checks
    ''' that the file length equals ConfigFileLength plus the expected sample bytes before reading.
    ''' It depends on ReadAMV4000config (SWVersion, ConfigFileLength, NumberChannels, BlockSize,
    ''' LogChan) and on ReadAMV4000Standard for SecCount, and it returns "0" on every path.
    ''' </summary>
    Public Function ReadAMV4000Transient(ByVal fpath) As String

        Dim idtfile As String

        Dim i, j As Short
        Dim header2, mystring As String
        Dim mylen, vversion, dinumber As Integer
        Dim adsnum As Long
        Dim mydummy As Boolean
        Dim dtime As Integer
        Dim myfloat As Single
        Dim k, myReclen, totalblocks As Short
        Dim dfile As FileInfo
        Dim Realsize1, Realsize2 As Long
        If Not File.Exists(fpath) Then
            MessageBox.Show("Transient file not present")
            ' A missing file clears TransFile, and the streams are never opened.
            TransFile = False
        Else
            ' TransFile is set here and cleared again on the identifier, trailer and size failures
            ' below.
            TransFile = True
            ' Setup file structures
            Dim fstr As New FileStream(fpath, FileMode.Open)
            Dim astr As New BinaryReader(fstr)

            ' Read file header

            idtfile = RTrim(astr.ReadString)
            If (StrComp(idtfile, "AMV4000 RUN FILE") <> 0) Then
                TransFile = False
                MessageBox.Show("FILE READ ERROR 06 - CANNOT LOAD FILE !")
            Else

                ' As in ReadAMV4000Standard, a local adsnum hides the property, so this identifier
                ' is discarded.
                adsnum = astr.ReadInt64 ' file ident


                header2 = astr.ReadString
                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)
                header2 = RTrim(astr.ReadString)

                dtime = astr.ReadInt32
                dtime = astr.ReadInt32
                ' As in the standard reader, the optional Int32 depends on the SWVersion already
                ' loaded, not on the version field in this file's header.
                vversion = CInt(SWVersion * 100)
                If vversion > 170 Then

                    dinumber = astr.ReadInt32
                End If

                dtime = astr.ReadInt32
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean
                mydummy = astr.ReadBoolean

                dtime = astr.ReadInt32
                dtime = astr.ReadInt32
                'scan rate
                dtime = astr.ReadInt16
                dtime = astr.ReadInt16
                'scan rate freq
                adsnum = astr.ReadInt64
                'trig chan & level1

                dtime = astr.ReadInt32
                dtime = astr.ReadInt32
                myfloat = astr.ReadSingle
                'trig level2

                dtime = astr.ReadInt32
                myfloat = astr.ReadSingle

                'Delay
                dtime = astr.ReadInt32
                myfloat = astr.ReadSingle

                myfloat = astr.ReadSingle
                'min arc time
                dtime = astr.ReadInt16

                'Interpass
                For i = 0 To 8
                    dtime = astr.ReadInt16
                Next i

                ' scale alarms etc
                For i = 1 To 8
                    mydummy = astr.ReadBoolean
                    myfloat = astr.ReadSingle
                    myfloat = astr.ReadSingle
                    myfloat = astr.ReadSingle
                    myfloat = astr.ReadSingle
                Next i


                ' scale stuff
                ' units
                header2 = RTrim(astr.ReadString)
                ' gain
                myfloat = astr.ReadSingle
                ' offset
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                header2 = RTrim(astr.ReadString)
                myfloat = astr.ReadSingle
                myfloat = astr.ReadSingle

                dtime = astr.ReadInt32
                ' weld length
                myfloat = astr.ReadSingle
                ' heat input
                myfloat = astr.ReadSingle
                ' arc energy
                myfloat = astr.ReadSingle

                ' The same length-110 trailer check as the other readers. On a mismatch nothing is
                ' read into TransdataBuffers.
                mystring = astr.ReadString
                mylen = Len(mystring)
                If mylen <> 110 Then
                    TransFile = False
                    MessageBox.Show("FILE READ ERROR 02 - CANNOT LOAD FILE !")
                Else

                    ' Setup length of one block element

                    If (SecCount > 250) Then
                        myReclen = 250
                    Else
                        myReclen = SecCount
                    End If

                    ' Versions below 1.10 get only this message. TransFile keeps the True set
                    ' earlier, and TransdataBuffers is left unchanged.
                    If (vversion < 110) Then
                        MessageBox.Show("This software version is no longer supported")
                    Else

                        ' Check file size matches with assumed record length - ie file not corrupt !

                        Realsize2 = ConfigFileLength + myReclen * 4 * NumberChannels * BlockSize
                        dfile = New FileInfo(fpath)

                        Realsize1 = dfile.Length
                        If (Realsize1 <> Realsize2) Then
                            TransFile = False
                            MessageBox.Show("ERROR 19 - TRANSIENT FILE DAMAGED !" & Realsize2)

                        Else

                            ' Allocates 256 blocks by 8 channels by BlockSize + 1 samples,
                            ' replacing any buffers from an earlier load.
                            ReDim TransdataBuffers(255, 7, BlockSize)

                            ' Zeroes every slot of the logged channels, including the extra index
                            ' BlockSize. Slots of unlogged channels come from the ReDim.
                            For totalblocks = 0 To 255
                                For k = 0 To 7
                                    If (LogChan(k) = True) Then
                                        For j = 0 To BlockSize

                                            TransdataBuffers(totalblocks, k, j) = 0
                                        Next j
                                    End If
                                Next k


                            Next totalblocks

                            ' Samples are stored block by block, and within each block channel by
                            ' channel for the logged channels only. Each channel contributes
                            ' BlockSize Singles per block.
                            For totalblocks = 0 To myReclen - 1
                                For k = 0 To 7
                                    If (LogChan(k) = True) Then
                                        For j = 0 To BlockSize - 1
                                            TransdataBuffers(totalblocks, k, j) = astr.ReadSingle
                                        Next j
                                    End If
                                Next k

                            Next totalblocks

                        End If
                    End If
                End If
            End If

            ' Closes the streams on every path that opened them. An exception thrown by a read
            ' leaves them open, because there is no Finally block here.
            astr.Close()
            fstr.Close()
        End If

        ReadAMV4000Transient = 0
    End Function

    ''' <summary>
    ''' Sets the per-channel sample period in milliseconds: 1000 / (ScanRateFreq / NumberChannels).
    ''' For example, 10000 across 2 channels gives 0.2 ms. Both divisions use '/' and so are
    ''' floating point: a ScanRateFreq of 0 with 2 channels gives Infinity instead of raising an
    ''' exception.
    ''' </summary>
    Public Sub SampleTime()
        mSamplePeriod = 1000 / (ScanRateFreq / NumberChannels)
    End Sub


    ''' <summary>
    ''' Builds two ChartDirector line charts of the same size and layout, one for Data1 with a fixed
    ''' "Voltage" title and one for Data2 titled by ChannelName(1). Both share the X labels and
    ''' label step, and the results are shown in the two viewers.
    ''' </summary>
    Public Sub TwoGraphDisplay(ByVal Data1() As Double, ByVal Data2() As Double, ByVal blockgraph As WinChartViewer, ByVal BlockChart2 As WinChartViewer, ByVal XAxisData() As String, ByVal XStep As Integer, ByVal YAxisVMin As Integer, ByVal YAxisVMax As Integer, ByVal YAxisImin As Integer, ByVal YAxisImax As Integer, ByVal XAxismax As Integer, ByVal XAxismin As Integer)
        ' Create two XYChart objects 450 x 325 pixels in size
        Dim c As New XYChart(450, 325)
        Dim c2 As New XYChart(450, 325)
        Dim i As Integer
        Dim Arr(10) As String
        Dim YAxisPvstep As Single
        'Set the plotarea at (30, 30) and of size 400 x 250 pixels
        c.setPlotArea(30, 30, 400, 250)
        c2.setPlotArea(30, 30, 400, 250)

        'Add a title to the chart using 14 pt Arial font
        c.addTitle(Chart.TopCenter, "Voltage", "Arial", 14, 2)
        ' The second chart's title comes from channel index 1 of the loaded config, so it is empty
        ' until ReadAMV4000config has run.
        c2.addTitle(Chart.TopCenter, Me.ChannelName(1), "Arial", 14, 5)
        ' Add a line layer to the chart
        c.addLineLayer(Data1)
        c2.addLineLayer(Data2)

        'Axis title
        c.xAxis().setTitle("Time (mSec)")
        ' Each X point takes its label from XAxisData, and setLabelStep(XStep) shows only every
        ' XStep-th label.
        c.xAxis().setLabels(XAxisData)
        c.xAxis().setLabelStep(XStep)

        c2.xAxis().setTitle("Time (mSec)")
        c2.xAxis().setLabels(XAxisData)
        c2.xAxis().setLabelStep(XStep)

        ' A fixed Y scale is applied only when the maximum is above 1. Otherwise the axis is left
        ' to the chart's automatic scaling.
        If (YAxisVMax > 1) Then
            ' An inverted or equal range only shows this message. The scale is still applied with
            ' the given values.
            If YAxisVMin >= YAxisVMax Then MessageBox.Show("Voltage Max value is the same or equal to Min value")

            ReDim Arr(10)
            ' Eleven labels are spread evenly from min to max. For example, 0 to 50 gives a step
            ' of 5 and labels "0", "5" … "50".
            YAxisPvstep = (YAxisVMax - YAxisVMin) / 10
            For i = 0 To 10
                Arr(i) = CStr(YAxisVMin + YAxisPvstep * i)
            Next
            c.yAxis().setLinearScale2(YAxisVMin, YAxisVMax, Arr)
        End If
        If (YAxisImax > 1) Then
            If YAxisImin >= YAxisImax Then MessageBox.Show("Current Max value is the same or equal to Min value")

            ReDim Arr(10)
            ' Same scheme for the current axis. For example, 0 to 25 gives a step of 2.5 and
            ' labels "0", "2.5" … "25".
            YAxisPvstep = (YAxisImax - YAxisImin) / 10
            For i = 0 To 10
                Arr(i) = CStr(YAxisImin + YAxisPvstep * i)
            Next
            c2.yAxis().setLinearScale2(YAxisImin, YAxisImax, Arr)

        End If

        ' makeImage renders each chart, and assigning it to the viewer's Image is what displays
        ' it.
        blockgraph.Image = c.makeImage
        BlockChart2.Image = c2.makeImage

    End Sub

    ''' <summary>
    ''' Builds the same two charts as TwoGraphDisplay, with the same axis rules. Instead of showing
    ''' them, it asks for a file name for each and writes each chart there as a JPEG, voltage first,
    ''' then current.
    ''' </summary>
    Public Sub TwoGraphPrint(ByVal Data1() As Double, ByVal Data2() As Double, ByVal blockgraph As WinChartViewer, ByVal BlockChart2 As WinChartViewer, ByVal XAxisData() As String, ByVal XStep As Integer, ByVal YAxisVMin As Integer, ByVal YAxisVMax As Integer, ByVal YAxisImin As Integer, ByVal YAxisImax As Integer, ByVal XAxismax As Integer, ByVal XAxismin As Integer)
        ' Create two XYChart objects 450 x 325 pixels in size
        Dim c As New XYChart(450, 325)
        Dim c2 As New XYChart(450, 325)
        Dim i As Integer
        Dim Arr(10), Arr2(10) As String
        'Set the plotarea at (30, 30) and of size 400 x 250 pixels
        c.setPlotArea(30, 30, 400, 250)
        c2.setPlotArea(30, 30, 400, 250)

        'Add a title to the chart using 14 pt Arial font
        c.addTitle(Chart.TopCenter, "Voltage", "Arial", 14, 2)
        c2.addTitle(Chart.TopCenter, Me.ChannelName(1), "Arial", 14, 5)
        ' Add a line layer to the chart
        c.addLineLayer(Data1)
        c2.addLineLayer(Data2)

        'Axis title
        c.xAxis().setTitle("Time (mSec)")
        c.xAxis().setLabels(XAxisData)
        c.xAxis().setLabelStep(XStep)

        c2.xAxis().setTitle("Time (mSec)")
        c2.xAxis().setLabels(XAxisData)
        c2.xAxis().setLabelStep(XStep)

        If (YAxisVMax > 1) Then
            If YAxisVMin >= YAxisVMax Then MessageBox.Show("Voltage Max value is the same or equal to Min value")

            ReDim Arr(10)
            For i = 0 To 10
                ' The step is computed inline here. '/' yields a Double, so a range of 0 to 25
                ' still gives labels at 2.5 intervals.
                Arr(i) = CStr(YAxisVMin + (YAxisVMax - YAxisVMin) / 10 * i)
            Next
            c.yAxis().setLinearScale2(YAxisVMin, YAxisVMax, Arr)
        End If
        If (YAxisImax > 1) Then
            If YAxisImin >= YAxisImax Then MessageBox.Show("Current Max value is the same or equal to Min value")

            ReDim Arr2(10)
            For i = 0 To 10
                Arr2(i) = CStr(YAxisImin + (YAxisImax - YAxisImin) / 10 * i)
            Next
            c2.yAxis().setLinearScale2(YAxisImin, YAxisImax, Arr2)

        End If


        Dim graphprint1 As String
        ' Each chart gets its own save dialog. If both dialogs are cancelled, both charts are
        ' written to the same fallback name, and the current chart is written last.
        graphprint1 = savefilename("Voltage chart")

        ' Save chart 1 in location given by user in jpeg format
        c.makeChart().outJPG(graphprint1)

        graphprint1 = savefilename("Current chart")

        ' Save chart 2 in location given by user in jpeg format
        c2.makeChart().outJPG(graphprint1)

    End Sub
    ''' <summary>
    ''' Shows a save dialog titled for the given chart. It returns the chosen path, or the fixed
    ''' relative name "AMV4000chart.jpg" when the dialog is closed without OK.
    ''' </summary>
    Private Function savefilename(ByVal type As String) As String

        Dim graphprint As System.Windows.Forms.SaveFileDialog
        graphprint = New System.Windows.Forms.SaveFileDialog()
        graphprint.Filter = "jpeg files (*.jpeg)|*.jpeg"
        graphprint.FilterIndex = 1
        ' RestoreDirectory puts the process's current directory back after the dialog closes. The
        ' relative fallback name is therefore resolved against the directory that was current
        ' before the dialog opened.
        graphprint.RestoreDirectory = True
        graphprint.Title = "Output file for the " & type
        If (graphprint.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

            savefilename = graphprint.FileName


        Else

            savefilename = "AMV4000chart.jpg"
        End If


    End Function

End Class
