''' <summary>
''' Exposes five shared read-only Boolean flags, covering synchronization and the display of FTP,
''' HTTP, partial and update downloads. Each getter returns a constant True with no stored state, so
''' every read reports the option as enabled.
''' </summary>
Public Class DownloadCheck
   Public Shared ReadOnly Property CanSynchronize() As Boolean
      Get
         Return True
      End Get
   End Property
   Public Shared ReadOnly Property ShowFtpDownload() As Boolean
      Get
         Return True
      End Get
   End Property
   Public Shared ReadOnly Property ShowHttpDownload() As Boolean
      Get
         Return True
      End Get
   End Property
   Public Shared ReadOnly Property ShowPartialDownload() As Boolean
      Get
         Return True
      End Get
   End Property
   Public Shared ReadOnly Property ShowDownloadUpdates() As Boolean
      Get
         Return True
      End Get
   End Property
End Class
