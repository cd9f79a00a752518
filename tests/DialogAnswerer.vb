Imports System.Reflection

' Answers the modal windows that a job opens, so that no test waits on one: a message box has its
' text recorded and is closed; a file dialog has its title recorded and gets the next file name
' given (Nothing cancels it).
Public Class DialogAnswerer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Titles As New List(Of String)
    Private ReadOnly mMain As Form
    Private ReadOnly mFileNames As Queue(Of String)
    Private WithEvents mTimer As New Timer()

    Public Sub New(ByVal main As Form, ByVal ParamArray fileNames() As String)
        mMain = main
        mFileNames = New Queue(Of String)(fileNames)
        mTimer.Interval = 50
        mTimer.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        Dim open As New List(Of Form)
        For Each f As Form In Application.OpenForms
            If f IsNot mMain AndAlso f.Modal Then open.Add(f)
        Next
        For Each f As Form In open
            ' Mono's message box keeps its text in this field
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.Close()
                Continue For
            End If
            Titles.Add(f.Text)
            Dim name As String = If(mFileNames.Count > 0, mFileNames.Dequeue(), Nothing)
            If name Is Nothing Then
                f.Close()
                Continue For
            End If
            ' The file name box is the upper of the dialog's two plain combo boxes
            Dim nameBox As ComboBox = Nothing
            For Each c As Control In f.Controls
                If c.GetType() Is GetType(ComboBox) AndAlso (nameBox Is Nothing OrElse c.Top < nameBox.Top) Then nameBox = CType(c, ComboBox)
            Next
            nameBox.Text = name
            For Each c As Control In f.Controls
                If TypeOf c Is Button AndAlso (c.Text = "Open" OrElse c.Text = "Save") Then CType(c, Button).PerformClick()
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
    End Sub
End Class
