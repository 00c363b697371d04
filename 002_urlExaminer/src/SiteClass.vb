''' <summary>
''' Holds one site's settings and state as public mutable fields with no logic: name, keyword,
''' failure counters, notification window and addresses, and cookie details.
''' </summary>
Public Class SiteClass
    Public SiteName As String
    Public CurrentFailureCount As Integer
    Public TotalFailureCount As Integer
    Public SiteKeyword As String
    Public EmailFailureCount As Integer
    Public IgnoreNotifyStartTime As Date
    Public IgnoreNotifyEndTime As Date
    Public SiteNotifyEmail As String
    Public SitePagerEmail As String
    Public CookieName As String
    Public CookieValue As String
    Public CookieDomain As String
End Class
