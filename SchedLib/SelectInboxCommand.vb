' Sends IMAP SELECT commands for a folder path given at construction, falling back to INBOX when
' the path is empty, and reacts to the server's tagged reply. On OK it queues an IdleCommand on
' the client's command queue before passing the line to the base class. BAD and NO replies end
' processing with a CantContinueException.
Imports System.Text

Public Class SelectInboxCommand
    Inherits BaseCommand

    Private mailboxFolder As String

    Public Sub New(ByVal pClient As SchedLibClient, ByVal pMailboxFolder As String)
        MyBase.New(pClient)
        mailboxFolder = pMailboxFolder
    End Sub

    Public Overrides Sub Send()
        Dim sb As New StringBuilder()
        ' An empty or Nothing folder selects the INBOX below.
        If Len("\" & mailboxFolder) > 1 Then
            If Right(mailboxFolder, 1) <> "/" Then
                mailboxFolder &= "/"
            End If

            ' The field now ends with a slash, so the split always ends with an empty element that
            ' the loop skips. For example, "Work/Projects" sends SELECT "Work/", then SELECT
            ' "Projects/", then SELECT "Work/" again, because the second non-empty segment sets
            ' LastDossier.
            Dim lesDossiers As String() = Split(mailboxFolder, "/")

            Dim Dossier As String = String.Empty
            Dim isFirst As Boolean = True
            Dim LastDossier As Boolean = False
            For Each s As String In lesDossiers
                If Len("\" & s) > 1 Then
                    If isFirst Then
                        isFirst = False
                        Dossier = s
                    Else
                        LastDossier = True
                    End If

                    Me.SendCore("SELECT """ & s & "/""")
                End If
            Next
            If LastDossier And Len("\" & Dossier) > 1 Then
                Me.SendCore("SELECT """ & Dossier & "/""")
            End If
        Else
            Me.SendCore("SELECT ""INBOX""")
        End If

    End Sub

    Public Overrides Function ProcessOK(ByVal pLine As String, ByVal pMailboxFolder As String) As Boolean
        m_Client.CmdQueue.Enqueue(New IdleCommand(m_Client))
        Return MyBase.ProcessOK(pLine, pMailboxFolder)
    End Function

    Public Overrides Function ProcessBAD(ByVal pLine As String) As Boolean
        Throw New CantContinueException("Select Inbox BAD", pLine)
    End Function

    Public Overrides Function ProcessNO(ByVal pLine As String) As Boolean
        Throw New CantContinueException("Select Inbox NO", pLine)
    End Function

End Class
