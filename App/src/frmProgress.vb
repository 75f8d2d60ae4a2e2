''' <summary>
''' Shows a progress window with a message label and two progress bars, a main bar and a sub bar,
''' and gives getters and setters for each so that a caller doing long work can report status. Most
''' setters that change what is shown call Application.DoEvents, which handles queued paint and
''' input messages while the caller keeps the UI thread busy. Set a bar's minimum and maximum before
''' its value, because the value must lie within that range.
''' </summary>
Public Class frmProgress
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor so the designer controls exist before SetTitle
    ''' touches the form.
    ''' </summary>
    Sub New(ByRef sTitle As String)
        Me.New
        SetTitle(sTitle)
    End Sub

    Public Sub SetTitle(ByRef s As String)
        Me.Text = s
        Me.Refresh()
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub SetMessageText(ByRef s As String)
        lblMessage.Text = s
        lblMessage.Refresh()
        Me.Refresh()
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Function GetMessageText() As String
        Return lblMessage.Text
    End Function
    Public Sub SetMessageVisible(ByRef b As Boolean)
        lblMessage.Visible = b
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Function GetMessageVisible() As Boolean
        Return lblMessage.Visible
    End Function
    ''' <summary>
    ''' The range setters do not pump messages, so the bar redraws when a later setter calls
    ''' DoEvents.
    ''' </summary>
    Public Sub SetMainProcessMin(ByRef i As Integer)
        proMainProcess.Minimum = i
    End Sub
    Public Sub SetMainProcessMax(ByRef i As Integer)
        proMainProcess.Maximum = i
    End Sub
    Public Sub SetMainProcessValue(ByRef i As Integer)
        ' Throws ArgumentOutOfRangeException if i lies outside Minimum..Maximum.
        proMainProcess.Value = i
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub IncrementMainProcess(Optional ByRef i As Integer = 1)

        ' Increment clamps to the range: with Minimum 0, Maximum 10 and Value 9, an increment of 5
        ' leaves Value at 10 and does not throw.
        proMainProcess.Increment(i)
        proMainProcess.Update()
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Function GetMainProcessMin() As Integer
        Return proMainProcess.Minimum
    End Function
    Public Function GetMainProcessMax() As Integer
        Return proMainProcess.Maximum
    End Function
    Public Function GetMainProcessValue() As Integer
        Return proMainProcess.Value
    End Function
    Public Sub SetMainProcessVisible(ByRef b As Boolean)
        proMainProcess.Visible = b
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Function GetMainProcessVisible() As Boolean
        Return proMainProcess.Visible
    End Function
    Public Sub SetSubProcessMin(ByRef i As Integer)
        proSubProcess.Minimum = i
    End Sub
    Public Sub SetSubProcessMax(ByRef i As Integer)
        proSubProcess.Maximum = i
    End Sub
    Public Sub SetSubProcessValue(ByRef i As Integer)
        ' Has the same range rule as the main bar's value.
        proSubProcess.Value = i
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Sub IncrementSubProcess(Optional ByRef i As Integer = 1)

        ' Clamps like the main bar; Update repaints before DoEvents runs.
        proSubProcess.Increment(i)
        proSubProcess.Update()
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Function GetSubProcessMin() As Integer
        Return proSubProcess.Minimum
    End Function
    Public Function GetSubProcessMax() As Integer
        Return proSubProcess.Maximum
    End Function
    Public Function GetSubProcessValue() As Integer
        Return proSubProcess.Value
    End Function
    Public Sub SetSubProcessVisible(ByRef b As Boolean)
        proSubProcess.Visible = b
        Windows.Forms.Application.DoEvents()
    End Sub
    Public Function GetSubProcessVisible() As Boolean
        Return proSubProcess.Visible
    End Function
End Class
