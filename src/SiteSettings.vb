''' <summary>
''' Reads site-wide settings from the SystemSettings table on each access, and gives the current
''' user's SecurityGroupsRead permission as the string "True" or "False".
''' </summary>
Public Module SiteSettings

    Public ReadOnly Property WebsiteOnOrOffline As String
        Get
            ' With no SystemSettings row, ExecuteScalar gives Nothing and ToString throws.
            Return SqlDataLayer.ExecuteScalar("SELECT WebsiteOnOrOffline FROM SystemSettings").ToString()
        End Get
    End Property

    Public ReadOnly Property AuthenticationTypeID As Integer
        Get
            Return SqlDataLayer.ExecuteScalar("SELECT AuthenticationTypeID FROM SystemSettings")
        End Get
    End Property

    Public ReadOnly Property SecurityGroupsRead As String
        Get
            Return SqlDataLayer.CheckUserPermission("SecurityGroupsRead")
        End Get
    End Property

End Module
