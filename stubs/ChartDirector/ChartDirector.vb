' Stand-in for the ChartDirector charting library, which no registry serves here. It holds only
' the members that the program calls and draws the charts itself with System.Drawing.
Imports System.Drawing.Imaging

Public Class Chart
    ' Alignment of a title at the top centre of the chart
    Public Const TopCenter As Integer = 1

    ' No licence code is accepted; the charts still draw, as unlicensed charts do.
    Public Shared Function setLicenseCode(ByVal code As String) As Boolean
        ' Every licence code is refused here with False, whereas ChartDirector returns True when
        ' the code is a valid licence.
        setLicenseCode = False
    End Function
End Class

Public Class Axis
    Friend Title As String
    Friend Labels() As String
    Friend LabelStep As Integer
    Friend ScaleSet As Boolean
    Friend Lower, Upper As Double
    Friend ScaleLabels() As String

    Public Sub setTitle(ByVal text As String)
        Title = text
    End Sub

    Public Sub setLabels(ByVal text() As String)
        Labels = text
    End Sub

    Public Sub setLabelStep(ByVal labelstep As Integer)
        Me.LabelStep = labelstep
    End Sub

    Public Sub setLinearScale2(ByVal lowerLimit As Double, ByVal upperLimit As Double, ByVal text() As String)
        ScaleSet = True
        Lower = lowerLimit
        Upper = upperLimit
        ScaleLabels = text
    End Sub
End Class

Public Class XYChart
    Private mWidth, mHeight As Integer
    Private mPlotArea As Rectangle
    Private mTitle, mTitleFont As String
    Private mTitleSize As Single
    Private mTitleColour As Integer
    Private mData() As Double
    Private mXAxis As New Axis()
    Private mYAxis As New Axis()

    Public Sub New(ByVal width As Integer, ByVal height As Integer)
        mWidth = width
        mHeight = height
        mPlotArea = New Rectangle(0, 0, width - 1, height - 1)
    End Sub

    Public Sub setPlotArea(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        mPlotArea = New Rectangle(x, y, width, height)
    End Sub

    ''' <summary>
    ''' The alignment argument is ignored and the title is always drawn centred at the top, whereas
    ''' ChartDirector places the title by the alignment given.
    ''' </summary>
    Public Sub addTitle(ByVal alignment As Integer, ByVal text As String, ByVal font As String, ByVal size As Single, ByVal colour As Integer)
        mTitle = text
        mTitleFont = font
        mTitleSize = size
        mTitleColour = colour
    End Sub

    ''' <summary>
    ''' Each call replaces the single data series and returns nothing, whereas ChartDirector adds a
    ''' new line layer on each call and returns that layer.
    ''' </summary>
    Public Sub addLineLayer(ByVal data() As Double)
        mData = data
    End Sub

    Public Function xAxis() As Axis
        xAxis = mXAxis
    End Function

    Public Function yAxis() As Axis
        yAxis = mYAxis
    End Function

    Public Function makeChart() As XYChart
        makeChart = Me
    End Function

    Public Function outJPG(ByVal filename As String) As Boolean
        Dim img As Image = makeImage()
        img.Save(filename, ImageFormat.Jpeg)
        img.Dispose()
        outJPG = True
    End Function

    Public Function makeImage() As Image
        Dim bmp As New Bitmap(mWidth, mHeight)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim small As New Font("Arial", 8)
        Dim centre As New StringFormat()
        centre.Alignment = StringAlignment.Center
        Dim right As New StringFormat()
        right.Alignment = StringAlignment.Far
        right.LineAlignment = StringAlignment.Center
        Dim i As Integer

        g.Clear(Color.White)
        If mTitle IsNot Nothing Then
            Dim titleFont As New Font(mTitleFont, mTitleSize)
            g.DrawString(mTitle, titleFont, New SolidBrush(Color.FromArgb(&HFF000000 Or mTitleColour)), mWidth / 2, 2, centre)
            titleFont.Dispose()
        End If
        g.DrawRectangle(Pens.Gray, mPlotArea)

        ' The y scale is the one that was set, else the range of the data
        Dim lower, upper As Double
        Dim ylabels() As String
        If mYAxis.ScaleSet Then
            lower = mYAxis.Lower
            upper = mYAxis.Upper
            ylabels = mYAxis.ScaleLabels
        Else
            lower = Double.MaxValue
            upper = Double.MinValue
            For i = 0 To mData.Length - 1
                lower = Math.Min(lower, mData(i))
                upper = Math.Max(upper, mData(i))
            Next i
            ' With no data the scale runs from 0 to 1
            If mData.Length = 0 Then lower = 0
            If upper <= lower Then upper = lower + 1
            ReDim ylabels(4)
            For i = 0 To 4
                ylabels(i) = CStr(Math.Round(lower + (upper - lower) * i / 4, If(upper - lower >= 10, 0, 2)))
            Next i
        End If
        If ylabels IsNot Nothing AndAlso ylabels.Length > 1 Then
            For i = 0 To ylabels.Length - 1
                Dim y As Single = mPlotArea.Bottom - CSng(mPlotArea.Height * i / (ylabels.Length - 1))
                g.DrawLine(Pens.LightGray, mPlotArea.Left, y, mPlotArea.Right, y)
                g.DrawString(ylabels(i), small, Brushes.Black, mPlotArea.Left - 2, y, right)
            Next i
        End If

        ' Every step-th x label stands under the data point of the same index
        Dim spacing As Single = 0
        If mData.Length > 1 Then spacing = CSng(mPlotArea.Width / (mData.Length - 1))
        Dim labelstep As Integer = Math.Max(1, mXAxis.LabelStep)
        If mXAxis.Labels IsNot Nothing Then
            For i = 0 To mXAxis.Labels.Length - 1 Step labelstep
                Dim x As Single = mPlotArea.Left + spacing * i
                g.DrawLine(Pens.Gray, x, mPlotArea.Bottom, x, mPlotArea.Bottom + 3)
                g.DrawString(mXAxis.Labels(i), small, Brushes.Black, x, mPlotArea.Bottom + 3, centre)
            Next i
        End If
        If mXAxis.Title IsNot Nothing Then
            g.DrawString(mXAxis.Title, small, Brushes.Black, mPlotArea.Left + mPlotArea.Width / 2, mPlotArea.Bottom + 18, centre)
        End If

        ' The data line, clipped to the plot area
        If mData.Length > 1 Then
            Dim points(mData.Length - 1) As PointF
            For i = 0 To mData.Length - 1
                points(i) = New PointF(mPlotArea.Left + spacing * i, _
                    CSng(mPlotArea.Bottom - (mData(i) - lower) / (upper - lower) * mPlotArea.Height))
            Next i
            g.SetClip(mPlotArea)
            g.DrawLines(Pens.Blue, points)
            g.ResetClip()
        End If

        small.Dispose()
        g.Dispose()
        makeImage = bmp
    End Function
End Class

' The Windows Forms control that shows the chart image set on it
Public Class WinChartViewer
    Inherits System.Windows.Forms.PictureBox
End Class
