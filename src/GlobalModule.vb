Imports TextLogger

''' <summary>
''' Values shared by the service's classes. SiteID, Proxy and ProxyString come from the registry key
''' HKLM\Software\Cypress, where the site's other values (SMS_Code, Low_Batt_Voltage_Trip_Limit)
''' are kept.
''' </summary>
Public Module GlobalModule

    Private Const MODULE_NAME As String = "GlobalModule"

    Public _logData As New clsLog("SelriVio.log")
    Public SiteID As Integer
    Public Proxy As Boolean
    Public ProxyString As String = ""
    Public ProxyObject As System.Net.WebProxy

    ''' <summary>
    ''' A missing key or value leaves the value as it was.
    ''' </summary>
    Public Sub ReadRegistrySettings()
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Cypress", False)
        If regKey Is Nothing Then
            _logData.Log("Registry key Software\Cypress is missing.", MODULE_NAME, clsLog._logLevelType.enmError)
            Exit Sub
        End If
        SiteID = regKey.GetValue("SiteID", SiteID)
        Proxy = regKey.GetValue("Proxy", Proxy)
        ProxyString = regKey.GetValue("ProxyString", ProxyString)
        regKey.Close()
        _logData.Log("SiteID=" & SiteID & ";Proxy=" & Proxy & ";ProxyString=" & ProxyString, MODULE_NAME, clsLog._logLevelType.enmDebug)
    End Sub

    ''' <summary>
    ''' Waits up to five seconds for a network connection to come back.
    ''' </summary>
    Public Sub ReconnectNetwork()
        For i As Integer = 1 To 5
            If My.Computer.Network.IsAvailable Then Exit For
            System.Threading.Thread.Sleep(1000)
        Next
        _logData.Log("Network available=" & My.Computer.Network.IsAvailable, MODULE_NAME, clsLog._logLevelType.enmDebug)
    End Sub

End Module
