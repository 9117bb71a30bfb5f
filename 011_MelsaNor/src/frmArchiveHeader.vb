Option Strict Off
Option Explicit On

''' <summary>
''' Removes mail from the server: frmRecvHeader in archive mode. It lists the messages on the
''' server that are already received, and OK hands the ticked ones to frmReceive with
''' ArchiveDelete = True. ModMail.InvokeArchive shows it, sets CurRunAccntPosRecv and enables
''' Timer1.
''' </summary>
Public Class frmArchiveHeader
    Inherits frmRecvHeader

    Public Sub New()
        MyBase.New()
        ArchiveMode = True
    End Sub
End Class
