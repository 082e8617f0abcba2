' Keeps the program's settings in shared fields that other code reads through the properties, and
' persists them to Config.jsconfig in the startup folder as one line of name=value pairs joined by
' '&'. ReadGlobalSettings fills the fields from that line, using a default for each missing name;
' WriteGlobalSettings writes every field back in a fixed order and then re-reads the file, so the
' fields end as parsed. The password is the only value stored protected, for the current Windows
' user. A recent-file list lives separately in MRU.jsconfig as '|'-joined paths, newest first,
' capped by MRULength, so ReadGlobalSettings should run before AppendMRU.
Imports System.IO

Public NotInheritable Class JSSettings

    ''' <summary>
    ''' Until ReadGlobalSettings runs, these hold the type defaults (Nothing, 0, False), not the
    ''' defaults it supplies for missing names.
    ''' </summary>
    Private Shared m_strDefaultDirectory As String
    Private Shared m_lngForceInsertStringWrite As Long
    Private Shared m_lngTableGenUpdateFrequency As Long
    Private Shared m_lngSPGenUpdateFrequency As Long
    Private Shared m_lngMRULength As Long
    Private Shared m_intNameGenStyle As Integer
    Private Shared m_lngDupKeyGenBailPoint As Long
    Private Shared m_strServerName As String
    Private Shared m_strUserID As String
    Private Shared m_strPassword As String
    Private Shared m_strSupportDBName As String
    Private Shared m_bolWindowsAuth As Boolean
    Private Shared m_bolFilterDTProcs As Boolean
    Private Shared m_bolExpandFormatsInReport As Boolean

    ''' <summary>
    ''' Neither ReadGlobalSettings nor WriteGlobalSettings touches these four; this class never
    ''' saves or loads them.
    ''' </summary>
    Private Shared m_strCompanyName As String
    Private Shared m_strIndividualName As String
    Private Shared m_strRegKey As String
    Private Shared m_bolRegistered As Boolean

#Region " Static Properties "

    Public Shared ReadOnly Property ProductName() As String
        Get
            Return "JumpStart"
        End Get
    End Property

    Public Shared ReadOnly Property ProductCode() As String
        Get
            Return "JS"
        End Get
    End Property

    Public Shared ReadOnly Property ProductVersion() As String
        Get
            Return "1.5"
        End Get
    End Property

    'Yes i know this is really really UGLY, but this is my main shortcut to global
    'settings. If I ever want to change the mechanism behind the settings again, it
    'won't be too difficult to iterate over all references to these shortcuts and
    'replace those with something else. In the meantime, i'm too lazy to make all
    'these changes again.

    Public Shared Property DefaultDirectory() As String
        Get
            Return m_strDefaultDirectory
        End Get
        Set(ByVal value As String)
            m_strDefaultDirectory = value
        End Set
    End Property

    Public Shared Property ForceInsertStringWrite() As Long
        Get
            Return m_lngForceInsertStringWrite
        End Get
        Set(ByVal value As Long)
            m_lngForceInsertStringWrite = value
        End Set
    End Property

    Public Shared Property TableGenUpdateFrequency() As Long
        Get
            Return m_lngTableGenUpdateFrequency
        End Get
        Set(ByVal value As Long)
            m_lngTableGenUpdateFrequency = value
        End Set
    End Property

    Public Shared Property SPGenUpdateFrequency() As Long
        Get
            Return m_lngSPGenUpdateFrequency
        End Get
        Set(ByVal value As Long)
            m_lngSPGenUpdateFrequency = value
        End Set
    End Property

    Public Shared Property MRULength() As Long
        Get
            Return m_lngMRULength
        End Get
        Set(ByVal value As Long)
            m_lngMRULength = value
        End Set
    End Property

    Public Shared Property DupKeyGenBailPoint() As Long
        Get
            Return m_lngDupKeyGenBailPoint
        End Get
        Set(ByVal value As Long)
            m_lngDupKeyGenBailPoint = value
        End Set
    End Property

    Public Shared Property NameGenStyle() As Integer
        Get
            Return m_intNameGenStyle
        End Get
        Set(ByVal value As Integer)
            m_intNameGenStyle = value
        End Set
    End Property

    Public Shared Property ServerName() As String
        Get
            Return m_strServerName
        End Get
        Set(ByVal value As String)
            m_strServerName = value
        End Set
    End Property

    Public Shared Property UserID() As String
        Get
            Return m_strUserID
        End Get
        Set(ByVal value As String)
            m_strUserID = value
        End Set
    End Property

    ''' <summary>
    ''' The in-memory value is unprotected; only WriteGlobalSettings protects it, through
    ''' ProtectPassword.
    ''' </summary>
    Public Shared Property Password() As String
        Get
            Return m_strPassword
        End Get
        Set(ByVal value As String)
            m_strPassword = value
        End Set
    End Property

    Public Shared Property SupportDBName() As String
        Get
            Return m_strSupportDBName
        End Get
        Set(ByVal value As String)
            m_strSupportDBName = value
        End Set
    End Property

    Public Shared Property WindowsAuth() As Boolean
        Get
            Return m_bolWindowsAuth
        End Get
        Set(ByVal value As Boolean)
            m_bolWindowsAuth = value
        End Set
    End Property

    Public Shared Property FilterDTProcs() As Boolean
        Get
            Return m_bolFilterDTProcs
        End Get
        Set(ByVal value As Boolean)
            m_bolFilterDTProcs = value
        End Set
    End Property

    Public Shared Property ExpandFormatsInReport() As Boolean
        Get
            Return m_bolExpandFormatsInReport
        End Get
        Set(ByVal value As Boolean)
            m_bolExpandFormatsInReport = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Rebuilt on every read from the current fields, with the values put in as they are. With
    ''' ServerName srv, SupportDBName sup and WindowsAuth True it is Data Source=srv;Initial
    ''' Catalog=sup;Integrated Security=SSPI; and with WindowsAuth False the User ID and Password
    ''' pairs take the place of Integrated Security.
    ''' </summary>
    Public Shared ReadOnly Property SupportConnStr() As String
        Get
            Dim strConnStr As String

            strConnStr = "Data Source=" & m_strServerName & ";"
            strConnStr &= "Initial Catalog=" & m_strSupportDBName & ";"
            If Not m_bolWindowsAuth Then
                strConnStr &= "User ID=" & m_strUserID & ";"
                strConnStr &= "Password=" & m_strPassword & ";"
            Else
                strConnStr &= "Integrated Security=SSPI;"
            End If

            Return strConnStr
        End Get
    End Property

#Region " Registration Properties "

    Public Shared Property CompanyName() As String
        Get
            Return m_strCompanyName
        End Get
        Set(ByVal value As String)
            m_strCompanyName = value
        End Set
    End Property

    Public Shared Property IndividualName() As String
        Get
            Return m_strIndividualName
        End Get
        Set(ByVal value As String)
            m_strIndividualName = value
        End Set
    End Property

    Public Shared Property RegKey() As String
        Get
            Return m_strRegKey
        End Get
        Set(ByVal value As String)
            m_strRegKey = value
        End Set
    End Property

    Public Shared Property Registered() As Boolean
        Get
            Return m_bolRegistered
        End Get
        Set(ByVal value As Boolean)
            m_bolRegistered = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Finds the first '&amp;'-separated pair whose text before its first '=' equals strName and
    ''' returns the text between the first and second '='. For A=1&amp;B=2 and B it gives 2; a name
    ''' not present, or an empty line, gives strDefault. A matching pair with no '=' makes the index
    ''' fail, so TFError is called and the result is empty.
    ''' </summary>
    Public Shared Function ReadSettingFromSettingString(ByVal strSettings As String, _
                                                        ByVal strName As String, _
                                                        Optional ByVal strDefault As String = "") As String
        Dim intLoop As Integer
        Dim strSets() As String
        Dim tfe As TFError

        Try
            strSets = Split(strSettings, "&")
            For intLoop = LBound(strSets) To UBound(strSets)
                If Split(strSets(intLoop), "=")(0) = strName Then
                    Return (Split(strSets(intLoop), "="))(1)
                End If
            Next
            Return strDefault
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' intPos is the zero-based index of the pair, whatever its name; an index past the last pair
    ''' or a pair without '=' ends in TFError and an empty result.
    ''' </summary>
    Public Shared Function ReadSettingFromSettingString(ByVal strSettings As String, _
                                                        ByVal intPos As Integer) As String
        Dim tfe As TFError
        Dim strSets() As String

        Try
            strSets = Split(strSettings, "&")
            Return (Split(strSets(intPos), "="))(1)
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Only the first line of the file is read. If the file cannot be opened or read, the exception
    ''' goes to TFError before any field is assigned, so all keep their earlier values.
    ''' </summary>
    Public Shared Sub ReadGlobalSettings()
        Dim tfe As TFError
        Dim SR As System.IO.StreamReader
        Dim strLine As String

        Try
            SR = System.IO.File.OpenText(System.Windows.Forms.Application.StartupPath & "\Config.jsconfig")
            strLine = SR.ReadLine
            SR.Close()
            m_strDefaultDirectory = ReadSettingFromSettingString(strLine, "DefaultDirectory", "")
            ' Defaults are given as text and pass through the same conversions as stored values:
            ' numbers through JS_CInt and flags through JS_CBool.
            m_lngForceInsertStringWrite = TFConversions.JS_CInt(ReadSettingFromSettingString(strLine, "ForceInsertStringWrite", "500000"))
            m_lngTableGenUpdateFrequency = TFConversions.JS_CInt(ReadSettingFromSettingString(strLine, "TableGenUpdateFrequency", "100"))
            m_lngSPGenUpdateFrequency = TFConversions.JS_CInt(ReadSettingFromSettingString(strLine, "SPGenUpdateFrequency", "10"))
            m_lngMRULength = TFConversions.JS_CInt(ReadSettingFromSettingString(strLine, "MRULength", "5"))
            m_lngDupKeyGenBailPoint = TFConversions.JS_CInt(ReadSettingFromSettingString(strLine, "DupKeyGenBailPoint", "1000"))
            m_intNameGenStyle = TFConversions.JS_CInt(ReadSettingFromSettingString(strLine, "NameGenStyle", "1"))
            m_strServerName = ReadSettingFromSettingString(strLine, "ServerName", "")
            m_strUserID = ReadSettingFromSettingString(strLine, "UserID", "")
            ' Unprotecting here leaves the field holding the password as typed, ready for
            ' SupportConnStr.
            m_strPassword = UnprotectPassword(ReadSettingFromSettingString(strLine, "Password", ""))
            m_strSupportDBName = ReadSettingFromSettingString(strLine, "SupportDBName", "")
            m_bolWindowsAuth = TFConversions.JS_CBool(ReadSettingFromSettingString(strLine, "WindowsAuth", "False"))
            m_bolFilterDTProcs = TFConversions.JS_CBool(ReadSettingFromSettingString(strLine, "FilterDTProcs", "True"))
            m_bolExpandFormatsInReport = TFConversions.JS_CBool(ReadSettingFromSettingString(strLine, "ExpandFormatsInReport", "True"))
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' The password as Config.jsconfig holds it: protected for the current user (DPAPI), in
    ''' Base64 with EncodeSetting's escapes, so that its '=' stays in the value.
    ''' </summary>
    Private Shared Function ProtectPassword(ByVal strPassword As String) As String
        ' An empty password is written as an empty value, not protected.
        If strPassword = "" Then Return ""
        ' CurrentUser scope ties the protected bytes to the Windows user who wrote them.
        Return JSUtilities.EncodeSetting(Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect( _
            System.Text.Encoding.UTF8.GetBytes(strPassword), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)))
    End Function

    ''' <summary>
    ''' Undoes ProtectPassword. A value that is not protected, as in a file written before the
    ''' password was, is the password itself.
    ''' </summary>
    Private Shared Function UnprotectPassword(ByVal strValue As String) As String
        Try
            ' The steps run in reverse of ProtectPassword: DecodeSetting, then Base64, then
            ' Unprotect, then UTF-8.
            Return System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect( _
                Convert.FromBase64String(JSUtilities.DecodeSetting(strValue)), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch e As Exception
            ' Any failure in those steps lands here, including a file read under another Windows
            ' user, whose Unprotect fails and so returns the stored text unchanged.
            Return strValue
        End Try
    End Function

    ''' <summary>
    ''' CreateText truncates the file first, then the fields go out in a fixed order with no '&amp;'
    ''' after the last; booleans are written as True or False for JS_CBool to read back. Values
    ''' other than the password are written as they are, so to read back whole they must hold no
    ''' '&amp;' or '='.
    ''' </summary>
    Public Shared Sub WriteGlobalSettings()
        Dim tfe As TFError
        Dim SW As System.IO.StreamWriter

        Try
            SW = System.IO.File.CreateText(System.Windows.Forms.Application.StartupPath & "\Config.jsconfig")
            SW.Write("DefaultDirectory=" & m_strDefaultDirectory & "&")
            SW.Write("ForceInsertStringWrite=" & m_lngForceInsertStringWrite & "&")
            SW.Write("TableGenUpdateFrequency=" & m_lngTableGenUpdateFrequency & "&")
            SW.Write("SPGenUpdateFrequency=" & m_lngSPGenUpdateFrequency & "&")
            SW.Write("MRULength=" & m_lngMRULength & "&")
            SW.Write("DupKeyGenBailPoint=" & m_lngDupKeyGenBailPoint & "&")
            SW.Write("NameGenStyle=" & m_intNameGenStyle & "&")
            SW.Write("ServerName=" & m_strServerName & "&")
            SW.Write("UserID=" & m_strUserID & "&")
            SW.Write("Password=" & ProtectPassword(m_strPassword) & "&")
            SW.Write("SupportDBName=" & m_strSupportDBName & "&")
            SW.Write("WindowsAuth=" & m_bolWindowsAuth & "&")
            SW.Write("FilterDTProcs=" & m_bolFilterDTProcs & "&")
            SW.Write("ExpandFormatsInReport=" & m_bolExpandFormatsInReport)
            SW.Close()
            ' Re-reading sets every field to what the file now yields, so a value that did not
            ' survive the round trip shows at once.
            ReadGlobalSettings()
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first line of MRU.jsconfig, splits it on '|' and keeps, in stored order, only
    ''' paths whose files exist now; the file itself is left as it was. Returns Nothing when the
    ''' file is missing, when no path survives, or after an error, never an empty array. For a|b|c
    ''' with b deleted it returns a and c.
    ''' </summary>
    Public Shared Function GetMRU() As String()
        Dim strMRUList As String
        Dim strMRUFull As String
        Dim fiMRU As System.IO.FileInfo
        Dim SR As System.IO.StreamReader
        Dim strActr As String
        Dim fiActr As System.IO.FileInfo
        Dim tfe As TFError

        Try
            fiMRU = New IO.FileInfo(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
            If fiMRU.Exists Then
                SR = System.IO.File.OpenText(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
                strMRUFull = SR.ReadLine
                SR.Close()
                For Each strActr In Split(strMRUFull, "|")
                    fiActr = New IO.FileInfo(strActr)
                    If fiActr.Exists Then strMRUList &= strActr & "|"
                Next
                ' Drops the '|' added after the last kept path.
                If Len(strMRUList) > 0 Then strMRUList = Mid(strMRUList, 1, Len(strMRUList) - 1)
                If strMRUList = "" Then
                    Return Nothing
                Else
                    Return Split(strMRUList, "|")
                End If
            Else
                Return Nothing
            End If
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites MRU.jsconfig with str first, then the older entries in order, skipping any equal to
    ''' str, until MRULength entries are written; entries are not checked for existence here. With
    ''' MRULength 3 and a|b|c, appending b gives b|a|c and appending d gives d|b|a. With MRULength 0
    ''' or 1 only str is kept.
    ''' </summary>
    Public Shared Sub AppendMRU(ByVal str As String)
        Dim intMRULength As Integer
        Dim intCurrLen As Integer
        Dim fiMRU As System.IO.FileInfo
        Dim SR As System.IO.StreamReader
        Dim SW As System.IO.StreamWriter
        Dim strLine As String, strActr As String
        Dim tfe As TFError

        Try
            intMRULength = TFConversions.JS_CInt(MRULength)
            intCurrLen = 0
            fiMRU = New IO.FileInfo(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
            If fiMRU.Exists Then
                SR = System.IO.File.OpenText(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
                strLine = SR.ReadLine()
                SR.Close()
            End If

            ' CreateText empties the file, so the old line has to be read and the reader closed
            ' before this point.
            SW = System.IO.File.CreateText(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
            SW.Write(str)
            intCurrLen += 1
            If strLine <> "" Then
                For Each strActr In Split(strLine, "|")
                    ' The cap is checked before each write, so older entries beyond it are left
                    ' out of the new file and are gone for good.
                    If Not strActr = str And intCurrLen < intMRULength Then
                        SW.Write("|" & strActr)
                        intCurrLen += 1
                    End If
                Next
            End If
            SW.Close()
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Sub

    ''' <summary>
    ''' Once the file is removed, GetMRU returns Nothing and the next AppendMRU starts a new list
    ''' with one entry.
    ''' </summary>
    Public Shared Sub ClearMRU()
        Dim fiMRU As System.IO.FileInfo
        Dim tfe As TFError

        Try
            fiMRU = New IO.FileInfo(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
            If fiMRU.Exists Then _
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\MRU.jsconfig")
        Catch e As Exception
            tfe = New TFError(False)
            tfe.HandleError(e)
        End Try
    End Sub

End Class
