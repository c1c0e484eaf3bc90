' Lists the running processes in one list view and the threads of a chosen process in another. The
' constructor sets up both column sets and fills the process list once. Selecting a process row
' reads its PID from the fourth column and passes it to EnumThreads, which reopens that process
' and lists its threads. The thread list is rebuilt on each selection, but the process list is not
' refreshed.
Imports System.Diagnostics

Partial Public Class ProcessViewerForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to this form in the constructor.
    ''' </summary>
    Private WithEvents Form1 As System.Windows.Forms.Form

    'Can be used to obtain information about a certain proccess
    Dim ProcObj As New Process

    Public Sub New()
        MyBase.New()
        Form1 = Me

        'This call is required by the Win Form Designer.
        InitializeComponent()

        'Set up the ProcessView Listview
        With lvwProcs.Columns
            ' Column order fixes subitem indexes: PID is at index 3, which
            ' lvwProcs_SelectedIndexChanged reads, so reordering these columns breaks thread
            ' lookup.
            .Add("Base Name", 110, HorizontalAlignment.Left)
            .Add("Modules", 70, HorizontalAlignment.Right)
            .Add("Full Path", 150, HorizontalAlignment.Left)
            .Add("PID", 40, HorizontalAlignment.Right)
            .Add("CPU Time", 70, HorizontalAlignment.Right)
            .Add("Mem Usage", 80, HorizontalAlignment.Right)
        End With

        'Set up the ThreadView Listview
        With lvwThreads.Columns
            ' EnumThreads adds subitems in this same order: ID, state, wait reason, CPU time.
            .Add("Thread ID", 85, HorizontalAlignment.Right)
            .Add("State", 100, HorizontalAlignment.Right)
            .Add("WaitReason", 258, HorizontalAlignment.Left)
            .Add("CPU Time", 70, HorizontalAlignment.Right)
        End With

        ' EnumProcs adds rows without clearing, so this constructor call is the only fill of the
        ' list.
        EnumProcs()
    End Sub

    ''' <summary>
    ''' Builds one row per process, always adding five subitems after the name, even when reads
    ''' fail, so every column keeps its position.
    ''' </summary>
    Public Sub EnumProcs()
        Dim i As Integer
        Dim CurProc As ListViewItem
        Dim AllProcesses() As Process
        Dim PrTime As TimeSpan


        'Get Collectin of processes
        AllProcesses = Process.GetProcesses()
        'Add the Process Name to the List
        For i = 0 To UBound(AllProcesses)
            CurProc = lvwProcs.Items.Add(AllProcesses(i).ProcessName)
            ' Modules and MainModule can throw for processes this program cannot open. The Catch
            ' adds "0" twice so that PID still lands at index 3.
            Try

                'Add the number of modules and the full name
                'to the specified path            
                CurProc.SubItems.Add(AllProcesses(i).Modules.Count.ToString())
                CurProc.SubItems.Add(AllProcesses(i).MainModule.FileName)
            Catch
                CurProc.SubItems.Add("0")
                CurProc.SubItems.Add("0")
            Finally
                'Add Process ID, Processor Time, and the memory usage
                CurProc.SubItems.Add(AllProcesses(i).Id.ToString())
                ' TotalProcessorTime can also throw for such processes. It is then shown as
                ' 00:00:00.
                Try
                    PrTime = AllProcesses(i).TotalProcessorTime
                Catch
                    PrTime = TimeSpan.Zero
                End Try
                ' Floored TotalHours lets times past a day keep counting. For 1 day 2 h 5 min 9 s,
                ' TotalHours is 26.08, giving "26:05:09".
                CurProc.SubItems.Add(String.Format("{0:00}", Math.Floor(PrTime.TotalHours)) & _
                ":" & String.Format("{0:00}", PrTime.Minutes) & _
                ":" & String.Format("{0:00}", PrTime.Seconds))
                ' Integer division of bytes by 1000, so 5,242,880 bytes shows as "5242K".
                CurProc.SubItems.Add(AllProcesses(i).WorkingSet \ 1000 & "K")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Clears the thread list first. When the process cannot be opened or read, the list stays
    ''' empty.
    ''' </summary>
    Public Sub EnumThreads(ByVal ProcID As Integer)
        lvwThreads.Items.Clear()
        Dim CurThread As ListViewItem
        Dim prThread As ProcessThread
        ' GetProcessById throws if the process has exited. The caller's empty Catch absorbs that,
        ' and Using disposes the process object at the end.
        Using Proc As Process = Process.GetProcessById(ProcID)
            Dim PrTime As TimeSpan
            'The number of threads
            Try
                ' If the thread collection cannot be read, the method leaves with an empty list
                ' and an unchanged group box title.
                GroupBox1.Text = "Threads: " & Proc.Threads.Count().ToString()
            Catch
                Exit Sub
            End Try

            For Each prThread In Proc.Threads
                CurThread = lvwThreads.Items.Add(prThread.Id.ToString())
                Select Case prThread.ThreadState
                    Case ThreadState.Initialized
                        CurThread.SubItems.Add("Initialized")
                    Case ThreadState.Ready
                        CurThread.SubItems.Add("Ready")
                    Case ThreadState.Running
                        CurThread.SubItems.Add("Running")
                    Case ThreadState.Standby
                        CurThread.SubItems.Add("Standby")
                    Case ThreadState.Terminated
                        CurThread.SubItems.Add("Terminated")
                    Case ThreadState.Transition
                        CurThread.SubItems.Add("In Transition")
                    Case ThreadState.Unknown
                        CurThread.SubItems.Add("Unkwown")
                    Case ThreadState.Wait
                        CurThread.SubItems.Add("Waiting")
                End Select

                ' If the thread is waiting, find out why...
                If prThread.ThreadState = ThreadState.Wait Then
                    CurThread.SubItems.Add(ListReason(prThread.WaitReason))
                Else
                    CurThread.SubItems.Add("N/A")
                End If

                PrTime = prThread.TotalProcessorTime
                ' Same hours:minutes:seconds format as the process list.
                CurThread.SubItems.Add(String.Format("{0:00}", Math.Floor(PrTime.TotalHours)) & _
                ":" & String.Format("{0:00}", PrTime.Minutes) & _
                ":" & String.Format("{0:00}", PrTime.Seconds))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Maps each ThreadWaitReason value to readable text for the wait-reason column.
    ''' </summary>
    Private Function ListReason(ByVal WaitingReason As ThreadWaitReason) As String
        Select Case WaitingReason
            Case ThreadWaitReason.EventPairHigh
                Return "Waiting For Event Pair High"
            Case ThreadWaitReason.EventPairLow
                Return "Waiting For Event Pair Low"
            Case ThreadWaitReason.ExecutionDelay
                Return "Execution Delay"
            Case ThreadWaitReason.Executive
                Return "Waiting for Scheduler"
            Case ThreadWaitReason.FreePage
                Return "Waiting For Free Virtual Mem. Page"
            Case ThreadWaitReason.LpcReceive
                Return "Waiting For A Local Proc. Call To Arrive"
            Case ThreadWaitReason.LpcReply
                Return "Waiting For A Reply To A Local Proc. Call"
            Case ThreadWaitReason.PageIn
                Return "Waiting For Virtual Mem. Page To Arrive In Memory"
            Case ThreadWaitReason.PageOut
                Return "Waiting For Virtual Mem. Page To Write To Disk"
            Case ThreadWaitReason.Suspended
                Return "Execution Suspended"
            Case ThreadWaitReason.SystemAllocation
                Return "Waiting For A System Allocation"
            Case ThreadWaitReason.Unknown
                Return "Waiting For Unknown Reason"
            Case ThreadWaitReason.UserRequest
                Return "Waiting For A User Request"
            Case ThreadWaitReason.VirtualMemory
                Return "Waiting For Virtual Memory"
        End Select
    End Function

    Private Sub lvwProcs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwProcs.SelectedIndexChanged

        Try
            ' Takes the PID from subitem 3 of the first selected row. When the selection is
            ' cleared, SelectedItems(0) throws, and the empty Catch ignores this.
            EnumThreads(CInt(lvwProcs.SelectedItems(0).SubItems(3).Text))
        Catch
        End Try
    End Sub

End Class
