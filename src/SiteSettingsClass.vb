' Supplies site configuration to the SMS code: the modem's COM port found through WMI, plus the
' site row and the recipient list from the local SQL Server Express database wgrdata. Every
' property getter calls Initialize before returning its field, so each read repeats the WMI scan
' and, while ReadDB is False, both queries as well. Initialize sets the port first, so ComPort
' returns the WMI result even when the database read fails; the other fields keep whatever the
' last successful read left. Initialize logs its errors instead of throwing them.
Imports System.Data.SqlClient
Imports TextLogger

Public Class SiteSettingsClass

    ''' <summary>
    ''' Integrated security connects as the account running the process, to the local .\sqlexpress
    ''' instance.
    ''' </summary>
    Private ConnectionString As String = "data source=.\sqlexpress;initial catalog=wgrdata;integrated security=true"

    Private SiteNameRead As String
    Private ComPortRead As String
    Private MaxNodesRead As String
    Private NumSMSRecipientsRead As Integer
    ''' <summary>
    ''' Bounds 0 to 100 give 101 recipient slots. Slots past NumSMSRecipients keep Nothing or values
    ''' from an earlier, longer read, because the arrays are never cleared.
    ''' </summary>
    Private PhonenumRead(100) As String
    Private EmailRead(100) As String
    Private SMTPServerRead As String
    Private SMTPUserIDRead As String
    Private SMTPUserPwdRead As String
    Private SMTPDomainRead As String
    Private SMTPPortRead As Integer
    Private Const MODULE_NAME As String = "SiteSettingsClass"
    ''' <summary>
    ''' When set to True, Initialize stops right after refreshing the COM port. The database fields
    ''' then keep their last values, or Nothing and 0 if they were never read.
    ''' </summary>
    Public ReadDB As Boolean = False


    ''' <summary>
    ''' This is the default property, so settings(i) reads the i-th phone number. Meaningful indexes
    ''' run from 0 to NumSMSRecipients - 1.
    ''' </summary>
    Default Public ReadOnly Property PhoneNum(ByVal index As Integer) As String
        Get
            Call Initialize()
            Return PhonenumRead(index)
        End Get

    End Property
    Public ReadOnly Property Email(ByVal index As Integer) As String
        Get
            Call Initialize()

            Return EmailRead(index)
        End Get
    End Property


    Public ReadOnly Property NumSMSRecipients() As Integer
        Get
            Call Initialize()
            Return NumSMSRecipientsRead

        End Get
    End Property

    Public ReadOnly Property SiteName() As String
        Get
            Call Initialize()
            Return SiteNameRead
        End Get
    End Property


    Public ReadOnly Property ComPort() As String
        Get
            Call Initialize()
            Return ComPortRead
        End Get
    End Property


    Public ReadOnly Property MaxNodes() As String
        Get
            Call Initialize()
            Return MaxNodesRead
        End Get
    End Property

    Public ReadOnly Property SMTPServer() As String
        Get

            Call Initialize()
            Return SMTPServerRead
        End Get
    End Property
    ''' <summary>
    ''' Declared String while the field is Integer, so the port, 25 when the column is null, comes
    ''' back as text.
    ''' </summary>
    Public ReadOnly Property SMTPPort() As String
        Get
            Call Initialize()
            Return SMTPPortRead
        End Get
    End Property

    Public ReadOnly Property SMTPUserID() As String
        Get
            Call Initialize()
            Return SMTPUserIDRead

        End Get
    End Property

    Public ReadOnly Property SMTPUserPwd() As String
        Get
            Call Initialize()
            Return SMTPUserPwdRead
        End Get
    End Property
    Public ReadOnly Property SMTPDomain() As String
        Get
            Call Initialize()
            Return SMTPDomainRead
        End Get
    End Property

    Private Sub Initialize()

        _logData.Log("Enter Initialize()", MODULE_NAME, clsLog._logLevelType.enmDebug)

        Dim m_cn As SqlConnection = Nothing

        Try

            ' Read before the ReadDB check, so the port is refreshed even when the database is
            ' skipped.
            ComPortRead = Me.GetCOMPort()
            Dim WMIPort As String = ComPortRead
            _logData.Log("AT COMPORT=" & ComPortRead, MODULE_NAME, clsLog._logLevelType.enmDebug)


            If ReadDB = True Then
                Exit Sub

            End If

            Dim SQL As String = _
                "SELECT SiteName, ComPort, MaxNodes,SMTPServer,SMTPUserID,SMTPUserPwd,SMTPDomain,SMTPPort FROM SiteSettings"

            m_cn = New SqlConnection(ConnectionString)

            m_cn.Open()

            Dim m_cmd As New SqlCommand(SQL, m_cn)

            Dim dr As SqlDataReader = m_cmd.ExecuteReader()
            ' Only the first row is used. With no rows, dr(0) throws and the general catch logs
            ' it, leaving the earlier values in place.
            dr.Read()
            SiteNameRead = dr(0)
            ComPortRead = dr(1)
            MaxNodesRead = dr(2)
            If dr(3) Is DBNull.Value Then
                SMTPServerRead = ""
            Else
                SMTPServerRead = dr(3)

            End If

            If dr(4) Is DBNull.Value Then
                SMTPUserIDRead = ""
            Else
                SMTPUserIDRead = dr(4)

            End If

            If dr(5) Is DBNull.Value Then
                SMTPUserPwdRead = ""
            Else
                SMTPUserPwdRead = dr(5)

            End If
            If dr(6) Is DBNull.Value Then
                SMTPDomainRead = ""
            Else
                SMTPDomainRead = dr(6)

            End If

            ' A null port becomes 25. Null text columns above become empty strings, which
            ' Write_SMTPEmail treats as no credentials.
            If dr(7) Is DBNull.Value Then
                SMTPPortRead = 25
            Else
                SMTPPortRead = dr(7)

            End If
            ' The reader is closed before the recipient query runs on the same connection, because
            ' a connection allows only one open reader at a time.
            dr.Close()
            ' The port found through WMI, or its fallback COM7, wins over the database's.
            ComPortRead = WMIPort
            _logData.Log("AT COMPORT=" & ComPortRead, MODULE_NAME, clsLog._logLevelType.enmDebug)


            SQL = "SELECT Phonenum,Email FROM SMSRecipients"


            Dim m_cmdPhone As New SqlCommand(SQL, m_cn)


            Dim drPhone As SqlDataReader = m_cmdPhone.ExecuteReader()
            Dim i As Integer
            i = 0
            While drPhone.Read

                If drPhone(0) Is DBNull.Value Then
                    PhonenumRead(i) = ""
                Else
                    PhonenumRead(i) = drPhone(0)

                End If

                If drPhone(1) Is DBNull.Value Then
                    EmailRead(i) = ""
                Else
                    EmailRead(i) = drPhone(1)

                End If

                i = i + 1
            End While


            ' The count changes only after the whole loop completes; an exception inside the loop
            ' leaves the previous count in place.
            NumSMSRecipientsRead = i
            m_cn.Close()
        Catch ex As System.Data.SqlClient.SqlException

            If Not m_cn Is Nothing Then
                m_cn.Close()
            End If

            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)


        Catch ex As Exception

            If Not m_cn Is Nothing Then
                m_cn.Close()
            End If

            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)
        End Try
        _logData.Log("exit Initialize()", MODULE_NAME, clsLog._logLevelType.enmDebug)


    End Sub

    ''' <summary>
    ''' Scans all Plug and Play devices and returns the port of the first one whose Name contains
    ''' "AT Command Port". No match, or a WMI error, gives "COM7".
    ''' </summary>
    Public Function GetCOMPort() As String

        Try
            Dim searcher As New System.Management.ManagementObjectSearcher("Select * from Win32_PnPEntity")
            Dim PortsList As System.Management.ManagementObjectCollection = searcher.Get()

            For Each manObj As System.Management.ManagementObject In PortsList

                ' A device with no Name is passed over.
                If InStr(manObj("Name"), "AT Command Port") > 0 Then

                    Dim startpos As Integer
                    startpos = InStr(manObj("Name"), "(COM")

                    ' For the Name "Modem AT Command Port (COM5)", the length is 28 and "(COM"
                    ' starts at 23, so Right keeps the last 5 characters, "COM5)". Splitting on
                    ' ")" then leaves "COM5".
                    Dim Port As String = Right(manObj("Name"), CType(manObj("Name"), String).Length - startpos)
                    Dim P As String() = Port.Split(")")
                    If P(0) = "" Then
                        Return "COM7"
                    Else
                        Return P(0)
                    End If


                End If
            Next

        Catch ex As Exception

            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)


        End Try
        Return "COM7"


    End Function
End Class
