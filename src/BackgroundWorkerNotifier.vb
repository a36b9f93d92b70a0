' Adapts IProcessNotifier to a BackgroundWorker: both notification kinds become a progress report
' with percentage 0 and a {title, message} string array, and a null worker makes them no-ops.
Imports System.ComponentModel

Public Class BackgroundWorkerNotifier
    Implements IProcessNotifier

    Private _worker As BackgroundWorker

    Sub New(worker As BackgroundWorker)
        Me._worker = worker
    End Sub

    Public Sub Notify(title As String, message As String) Implements IProcessNotifier.Notify
        If Me._worker IsNot Nothing Then
            Me._worker.ReportProgress(0, New String() {title, message})
        End If
    End Sub

    Public Sub NotifyError(title As String, message As String) Implements IProcessNotifier.NotifyError
        If Me._worker IsNot Nothing Then
            Me._worker.ReportProgress(0, New String() {title, message})
        End If
    End Sub
End Class
