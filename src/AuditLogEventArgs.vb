''' <summary>
''' Writes audit rows from two shared fields: a caller sets the event type and description first,
''' then calls AuditLogEvent, whose sender and e arguments are ignored.
''' </summary>
Public Class AuditLogEventArgs
    Inherits EventArgs

    Public Shared AuditEventType As String
    Public Shared AuditEventDescription As String

    ' Writes an audit row: event type, description, current user, date and time.
    Public Shared Sub AuditLogEvent(ByVal sender As Object, ByVal e As EventArgs)
        ' A field left as Nothing is stored as SQL NULL, because CreateCommand turns Nothing into
        ' DBNull.
        SqlDataLayer.ExecuteScalar("INSERT INTO AuditLog (AuditEventType, AuditEventDescription, UserID, EventDateTime) VALUES (@AuditEventType, @AuditEventDescription, @UserID, @EventDateTime)",
            "@AuditEventType", AuditEventType, "@AuditEventDescription", AuditEventDescription, "@UserID", SqlDataLayer.CurrentUserID, "@EventDateTime", DateTime.Now)
    End Sub

End Class
