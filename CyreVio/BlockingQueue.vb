' A thread-safe queue whose Dequeue blocks until an item arrives, the timeout passes, or the queue
' is closed. Every operation locks the base SyncRoot. Enqueue wakes one waiting reader, while
' Close empties the queue and wakes all waiting readers so each of them throws "Queue Closed".
' Open allows dequeuing again after a Close.
Imports System.Threading
Public Class BlockingQueue
    Inherits Queue
    'queue whose Dequeue waits until an item is available or the queue is closed
    Private mbOpen As Boolean

    Public Sub New(ByVal col As ICollection)
        MyBase.New(col)
        mbOpen = True
    End Sub
    Public Sub New(ByVal capacity As Integer, ByVal growFactor As Single)
        MyBase.New(capacity, growFactor)
        mbOpen = True
    End Sub
    Public Sub New(ByVal capacity As Integer)
        MyBase.New(capacity)
        mbOpen = True
    End Sub
    Public Sub New()
        MyBase.New()
        mbOpen = True
    End Sub

    Protected Overrides Sub Finalize()
        Try
            Close()
        Finally
            MyBase.Finalize()
        End Try
    End Sub

    Public Overrides Sub Clear()
        SyncLock MyBase.SyncRoot
            MyBase.Clear()
        End SyncLock
    End Sub

    Public Sub Close()
        SyncLock MyBase.SyncRoot
            mbOpen = False
            MyBase.Clear()
            Monitor.PulseAll(MyBase.SyncRoot)
        End SyncLock
    End Sub

    Public Overrides Function Dequeue() As Object
        ' -1 is Timeout.Infinite, so this overload waits with no time limit.
        Return Dequeue(-1)
    End Function

    Public Overloads Function Dequeue(ByVal timeout As TimeSpan) As Object
        ' Long spans are clamped: 30 days is 2,592,000,000 ms, which is above Integer.MaxValue, so
        ' it becomes 2,147,483,647 ms.
        Return Dequeue(CInt(Math.Min(timeout.TotalMilliseconds, Integer.MaxValue)))
    End Function

    Public Overloads Function Dequeue(ByVal timeout As Integer) As Object
        SyncLock MyBase.SyncRoot
            While mbOpen AndAlso MyBase.Count = 0
                ' Monitor.Wait releases the lock while it waits and returns False when the timeout
                ' elapses. Each pass of the loop waits the full timeout again.
                If Not Monitor.Wait(MyBase.SyncRoot, timeout) Then
                    Throw New InvalidOperationException("Timeout")
                End If
            End While
            ' The queue can only be closed here after Close, which also cleared the items, so
            ' there is nothing left to return.
            If mbOpen Then
                Return MyBase.Dequeue()
            Else
                Throw New InvalidOperationException("Queue Closed")
            End If
        End SyncLock
    End Function

    Public Overrides Sub Enqueue(ByVal obj As Object)
        SyncLock MyBase.SyncRoot
            ' Enqueue does not check mbOpen, so items added while the queue is closed stay queued
            ' until Open is called.
            MyBase.Enqueue(obj)
            Monitor.Pulse(MyBase.SyncRoot)
        End SyncLock
    End Sub

    Public Sub Open()
        SyncLock MyBase.SyncRoot
            mbOpen = True
        End SyncLock
    End Sub

    Public ReadOnly Property Closed() As Boolean
        Get
            Return Not mbOpen
        End Get
    End Property
End Class
