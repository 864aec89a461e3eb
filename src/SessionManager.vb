Imports System.Web

Public Class SessionManager

    ' The current user's hover-effect preference, read once from their user account and kept in the session.
    Public Shared ReadOnly Property EnableVisualHoverEffectsInOverviewPage As Boolean
        Get
            Dim session As SessionState.HttpSessionState = HttpContext.Current.Session
            If session("EnableVisualHoverEffectsInOverviewPage") Is Nothing Then
                Dim value As Object = SqlDataLayer.ExecuteScalar("SELECT EnableVisualHoverEffects FROM UserAccounts WHERE UserID = @UserID", "@UserID", SqlDataLayer.CurrentUserID)
                session("EnableVisualHoverEffectsInOverviewPage") = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CInt(value) = 1
            End If
            Return session("EnableVisualHoverEffectsInOverviewPage")
        End Get
    End Property

End Class
