' Tracks progress through a numbered sequence of tasks, estimates elapsed and remaining time, and
' raises a PctDone conversion event whenever a task starts, ends or reports progress. Three
' parallel ArrayLists indexed by task number hold each task's weight, its fraction done and its
' measured duration. The weights come from prjweights.txt in the application's startup folder when
' the object is constructed. The code relies on StartFirstTask running first, then StartNextTask
' and EndTask around each task with SetCurrentTaskPctDone in between, and finally
' SaveNewTaskWeights, which writes the measured durations back as the next run's weights.
Imports System.IO
Imports System.Windows.Forms

Public Class ProjectPctDoneComputer
    Inherits VBConverterObject

#Region "CONSTRUCTORS"
    Public Sub New()
        MyBase.New()
        LoadTaskWeights()
    End Sub

#End Region

#Region "Properties"

    Private Property StartTime() As DateTime
        Get
            Return m_StartTime
        End Get
        Set(ByVal Value As DateTime)
            m_StartTime = Value
        End Set
    End Property

    Private m_StartTime As DateTime

    ''' <summary>
    ''' Setting a number past the end of the lists appends exactly one entry to each list (weight
    ''' 10, nothing done, no duration), so tasks not listed in the file still count toward the
    ''' total.
    ''' </summary>
    Public Property CurrentTaskNbr() As Integer
        Get
            Return m_CurrentTaskNbr
        End Get
        Set(ByVal Value As Integer)
            m_CurrentTaskNbr = Value
            If Value > TaskWeights.Count - 1 Then ' it's a new task.
                TaskWeights.Add(10)
                TaskPctDone.Add(0)
                NewTaskWeights.Add(0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' -1 means no task has started yet, so StartNextTask on a fresh object starts task 0 and also
    ''' sets StartTime.
    ''' </summary>
    Private m_CurrentTaskNbr As Integer = -1

    Private Property CurrentTaskStartTime() As DateTime
        Get
            Return m_CurrentTaskStartTime
        End Get
        Set(ByVal Value As DateTime)
            m_CurrentTaskStartTime = Value
        End Set
    End Property
    Private m_CurrentTaskStartTime As DateTime

    Private Property TaskPctDone() As ArrayList
        Get
            Return m_TaskPctDone
        End Get
        Set(ByVal Value As ArrayList)
            m_TaskPctDone = Value
        End Set
    End Property
    Private m_TaskPctDone As ArrayList

    Private Property TaskWeights() As ArrayList
        Get
            Return m_TaskWeights
        End Get
        Set(ByVal Value As ArrayList)
            m_TaskWeights = Value
        End Set
    End Property
    Private m_TaskWeights As ArrayList


    Private Property NewTaskWeights() As ArrayList
        Get
            Return m_NewTaskWeights
        End Get
        Set(ByVal Value As ArrayList)
            m_NewTaskWeights = Value
        End Set
    End Property
    Private m_NewTaskWeights As ArrayList

#End Region

#Region "Methods"
    Private Sub LoadTaskWeights()
        Dim SR As StreamReader
        Dim InString As String
        Dim lines() As String



        TaskWeights = New ArrayList
        TaskPctDone = New ArrayList
        NewTaskWeights = New ArrayList

        Try
            ' A missing or unreadable weights file falls to the Catch, which writes a default file
            ' of 21 lines, each with weight 20, and then opens that file instead.
            SR = New StreamReader(Application.StartupPath & "\prjweights.txt")
        Catch e As Exception
            Try
                Dim SW As StreamWriter
                SW = New StreamWriter(Application.StartupPath & "\prjweights.txt")
                For i As Integer = 0 To 20
                    SW.WriteLine("20")
                Next
                SW.Close()
                SR = New StreamReader(Application.StartupPath & "\prjweights.txt")
            Catch z As Exception
                ' If even the default file can't be written or read, the lists stay empty and
                ' tasks get weight 10 only as CurrentTaskNbr grows.
                Return  'file not appearing!?!
            End Try
        End Try

        InString = SR.ReadToEnd()
        SR.Close()
        ' Splitting on CRLF matches the line ends WriteLine produces on Windows. The empty piece
        ' after the final line ending, and any other non-numeric line, is skipped by IsNumeric.
        lines = Split(InString, vbCrLf)


        For Each InString In lines
            If IsNumeric(InString) Then
                TaskWeights.Add(CType(InString, Double))
                TaskPctDone.Add(0.0)
                NewTaskWeights.Add(0)
            End If
        Next

    End Sub

    Public Sub StartTask(ByVal taskNbr As Integer)
        ' Only task 0 resets the overall clock used by ElapsedTime and RemainingTime.
        If taskNbr = 0 Then StartTime = Now()
        ' Assigning through the property grows the lists before the index below is used.
        CurrentTaskNbr = taskNbr
        TaskPctDone(CurrentTaskNbr) = 0.0
        CurrentTaskStartTime = Now()
        RaisePctDoneEvent()
    End Sub

    Public Function ElapsedTime() As TimeSpan
        Return New TimeSpan(Now().Ticks - StartTime.Ticks)
    End Function

    Public Function RemainingTime() As TimeSpan
        Dim PctComplete As Double
        Dim RemainingTimeLng As Long

        PctComplete = ComputePctDone()
        ' Nothing done yet gives a zero span rather than a division by zero.
        If PctComplete = 0 Then Return New TimeSpan

        ' Extrapolates linearly from elapsed time: with 60 seconds elapsed and 0.25 done, the
        ' remaining time is 60 × 0.75 / 0.25 = 180 seconds.
        RemainingTimeLng = CLng((Now.Ticks - StartTime.Ticks) * (1.0 - PctComplete) / PctComplete)
        Return New TimeSpan(RemainingTimeLng)
    End Function

    Public Sub StartNextTask()
        StartTask(CurrentTaskNbr + 1)
    End Sub

    Public Sub StartFirstTask()
        StartTask(0)
    End Sub

    Public Sub EndTask()
        ' The measured duration in ticks becomes this task's weight once SaveNewTaskWeights runs.
        NewTaskWeights(CurrentTaskNbr) = Now().Ticks - CurrentTaskStartTime.Ticks
        TaskPctDone(CurrentTaskNbr) = 1.0
        RaisePctDoneEvent()
    End Sub

    Private Sub RaisePctDoneEvent()
        ' The fraction from 0 to 1 is passed both as the event value and in the message text.
        RaiseConversionEvent(ModConversionEventTypes.ConversionEventType.PctDone, ComputePctDone(), Nothing, ComputePctDone() & " % Done")
    End Sub

    Public Sub SetCurrentTaskPctDone(ByVal pctDone As Double)
        TaskPctDone(CurrentTaskNbr) = pctDone
        RaisePctDoneEvent()
    End Sub

    Public Sub SetCurrentTaskPctDone(ByVal current As Integer, ByVal total As Integer)
        ' VB's / operator divides as Double, so 3 of 4 gives 0.75, not 0.
        TaskPctDone(CurrentTaskNbr) = current / total
        RaisePctDoneEvent()
    End Sub

    Private Function ComputePctDone() As Double
        Dim TaskNbr As Integer
        Dim PctComplete As Double
        Dim TotalDone As Double = 0.0
        Dim TotalWeight As Double = 0.0

        ' Weighted average of the tasks' fractions, each clamped to 0..1: weights 20 and 20 with
        ' fractions 1.0 and 0.5 give (20 + 10) / 40 = 0.75. Tasks not yet started count as 0 done
        ' but still add their weight.
        For TaskNbr = 0 To TaskWeights.Count - 1
            PctComplete = CType(TaskPctDone.Item(TaskNbr), Double)
            If PctComplete < 0 Then PctComplete = 0
            If PctComplete > 1 Then PctComplete = 1
            TotalDone += TaskWeights(TaskNbr) * PctComplete
            TotalWeight += TaskWeights(TaskNbr)
        Next
        Return TotalDone / TotalWeight
    End Function

    Public Sub SaveNewTaskWeights()
        Dim i As Integer
        Dim SW As StreamWriter
        SW = New StreamWriter(Application.StartupPath & "\prjweights.txt")
        ' Writes entries 0 through the current task only and overwrites the file, so later tasks
        ' are absent from the next run's weights. A task that was started but not ended writes 0.
        For i = 0 To CurrentTaskNbr
            SW.WriteLine(NewTaskWeights(i).ToString)
        Next
        SW.Close()
    End Sub

#End Region
End Class
