Imports System.ComponentModel
Imports System.Net
Imports Zentavia.NPS.mdlUpdater

''' <summary>
''' Holds the state of the updater (mdlUpdater, mdlUpdateInstaller) and tells the update bar,
''' the update window and the update settings page when it changes.
''' </summary>
Public Class NPSUpdateNotifier
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event UpdateStatuseChanged(sender As Object, e As UpdateEventArgs)
    Public Event DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)

    Private _Status As NPSUpdateStatus = NPSUpdateStatus.NoUpdate
    Private _UpdateData As NPSUpdateData

    ''' <summary>The update the current status is about; Nothing when there is none.</summary>
    Public ReadOnly Property UpdateData As NPSUpdateData
        Get
            Return _UpdateData
        End Get
    End Property

    Public Function GetUpdateStatus() As NPSUpdateStatus
        Return _Status
    End Function

    Public Sub SetUpdateStatus(Status As NPSUpdateStatus, Data As NPSUpdateData)
        _Status = Status
        _UpdateData = Data
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("UpdateStatus"))
        RaiseEvent UpdateStatuseChanged(Me, New UpdateEventArgs(Status, Data))
    End Sub

    Public Sub SetUpdateDownloadProgress(sender As Object, e As DownloadProgressChangedEventArgs)
        RaiseEvent DownloadProgressChanged(sender, e)
    End Sub
End Class

Public Class UpdateEventArgs
    Inherits EventArgs
    Public ReadOnly Property Status As NPSUpdateStatus
    Public ReadOnly Property UpdateData As NPSUpdateData
    Public Sub New(Status As NPSUpdateStatus, UpdateData As NPSUpdateData)
        Me.Status = Status
        Me.UpdateData = UpdateData
    End Sub
End Class
