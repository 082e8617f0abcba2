''' <summary>Helper class that will handle the NULL values that may be returned from a database recordset.</summary>
Public NotInheritable Class TFProcessNull
    Private Sub New()

    End Sub
    Public Shared Function GetString(ByVal Value As Object) As String
        If IsDBNull(Value) = True Then
            Return ""
        Else
            Return CStr(Value).TrimEnd
        End If
    End Function
    Public Shared Function GetInt16(ByVal Value As Object) As Int16
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Int16)
        End If
    End Function
    Public Shared Function GetInt32(ByVal Value As Object) As Int32
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Int32)
        End If
    End Function
    Public Shared Function GetInt64(ByVal Value As Object) As Int64
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Int64)
        End If
    End Function
    Public Shared Function GetDecimal(ByVal Value As Object) As Decimal
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Decimal)
        End If
    End Function
    Public Shared Function GetDouble(ByVal Value As Object) As Double
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Double)
        End If
    End Function
    Public Shared Function GetFloat(ByVal Value As Object) As Single
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Single)
        End If
    End Function
    Public Shared Function GetDateTime(ByVal Value As Object) As DateTime
        If IsDBNull(Value) = True Then
            Return CType(Nothing, DateTime)
        Else
            Return CType(Value, DateTime)
        End If
    End Function
    Public Shared Function GetSqlValue(ByVal Value As Object) As Object
        If IsDBNull(Value) = True Then
            Return Nothing
        Else
            Return Value
        End If
    End Function
    Public Shared Function GetByte(ByVal Value As Object) As Byte
        If IsDBNull(Value) = True Then
            Return 0
        Else
            Return CType(Value, Byte)
        End If
    End Function
    Public Shared Function GetBytes(ByVal Value As Object) As Byte()
        If IsDBNull(Value) = True Then
            Return Nothing
        Else
            Return CType(Value, Byte())
        End If
    End Function
    Public Shared Function GetBoolean(ByVal Value As Object) As Boolean
        If IsDBNull(Value) = True Then
            Return False
        Else
            Return CType(Value, Boolean)
        End If
    End Function
    Public Shared Function GetGUID(ByVal Value As Object) As Guid
        If IsDBNull(Value) = True Then
            Return New Guid()
        Else
            Return CType(Value, Guid)
        End If
    End Function
End Class
''' <summary>Class to handle Error handling</summary>
Public Class TFError
    Private m_bolSilent As Boolean
    Public Sub New(Optional ByVal bolSilent As Boolean = False)
        m_bolSilent = bolSilent
    End Sub
    Public Sub HandleError(ByVal ex As Exception)
        'ErrProcessor - Used to process all errors
        'created 10/27/2003
        Dim intLen As Integer
        Dim lngLineNum As Integer
        Dim intStart As Integer
        Dim strFile As String
        Dim strFunction As String
        Dim strLine As String
        Dim strBody As String = ""
        'build error message
        strBody &= "Jumpstart has encountered an error." & vbNewLine
        strBody &= "Message : " & Left$(ex.Message, 500) & vbNewLine
        strBody &= "Source : " & ex.Source & vbNewLine
        If ex.InnerException IsNot Nothing Then
            strBody &= "Inner Message : " & ex.InnerException.Message & vbNewLine
            strBody &= "Inner Source : " & ex.InnerException.Source & vbNewLine
        End If
        strBody &= "Press Ok to continue" & vbNewLine
        WriteToEventLog(strBody)
        If m_bolSilent = False Then
            With New JSMessageBox
                .ShowDialog(strBody, "Jump Start Error", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Exclamation)
            End With
        End If
        'find the last line of the stack trace
        strLine = Split(ex.StackTrace, vbNewLine)(UBound(Split(ex.StackTrace, vbNewLine)))
        intStart = InStr(strLine, " at ") + 4
        intLen = InStr(strLine, " in ") - intStart
        If intLen > 0 Then
            strFunction = Mid$(strLine, intStart, intLen)
            intStart = InStr(strLine, " in ") + 4
            intLen = InStr(strLine, ":line ") - intStart
            If intLen > 0 Then
                strFile = Mid$(strLine, intStart, intLen)
                lngLineNum = CInt(Mid$(strLine, intStart + intLen + 6))
            End If
        Else
            strFunction = Mid$(strLine, intStart)
        End If
        strBody = "Function Information." & vbNewLine
        strBody &= "Function : " & strFunction & vbNewLine
        If strFile <> "" Then
            strBody &= "File : " & strFile & vbNewLine
            strBody &= "Line : " & lngLineNum & vbNewLine
        End If

        WriteToEventLog(strBody)
        If m_bolSilent = False Then
            With New JSMessageBox
                .ShowDialog(strBody, "Jump Start Error", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.Exclamation)
            End With
        End If
    End Sub

    Public Function WriteToEventLog(ByVal Entry As String, Optional ByVal AppName As String = "JumpStart", Optional ByVal EventType As System.Diagnostics.EventLogEntryType = EventLogEntryType.Information, Optional ByVal LogName As String = "Application") As Boolean
        'Purpose:   To Log events in the NT Application Event Log to assist
        '           In Troubleshooting
        'Inputs:    Entry      - Value to write
        '           AppName    - Name of Application or Client to write as the source
        '           EventType  - Entry Type. One Of:
        '                        System.Diagnostics.EventLogEntryType.Error
        '                        System.Diagnostics.EventLogEntryType.FailureAudit
        '                        System.Diagnostics.EventLogEntryType.Information
        '                        System.Diagnostics.EventLogEntryType.SuccessAudit
        '                        System.Diagnostics.EventLogEntryType.Warning
        '           LogName     - Name of Log (System or Application)
        'Returns:   True if OK
        '           False if problems
        Dim objEventLog As System.Diagnostics.EventLog = New System.Diagnostics.EventLog()

        Try
            If System.Diagnostics.EventLog.SourceExists(AppName) = False Then
                System.Diagnostics.EventLog.CreateEventSource(AppName, LogName)
            End If
            objEventLog.Source = AppName
            objEventLog.WriteEntry(Entry, EventType)
            Return True
        Catch ex As Exception
            Return False
        Finally
            objEventLog.Dispose()
        End Try

    End Function
End Class
Public Class TFEncryption
    ''' <summary>Public Decrypt function.  Will decrypt a string that was encrypted
    ''' with Encrypt and the same key.</summary>
    ''' <param name="strDecryptString">The string to be decrypted.</param>
    ''' <returns>A string, decrypted with the strKey code based on the value passed to it.</returns>
    Public Function Decrypt(ByVal strDecryptString As String, ByVal strKey As String) As String
        Try
            Dim i As Integer 'For loop counter for incrementing throught the string length
            Dim intCount As Integer 'For position in the key
            Dim bytOneByte As Byte 'Byte value of one byte from the encoded string
            Dim bytTwoByte As Byte 'Byte value of one byte from the key
            Dim strDecrypt As String 'Holds decoded string
            Dim strTwoByte As String 'String of two bytes of encoded string to process
            intCount = 1 'set Count = 1, first character in the encoding key
            For i = 1 To Len(strDecryptString) Step 2
                strTwoByte = Mid$(strDecryptString, i, 2)
                bytOneByte = ToByte(strTwoByte)
                'Get the one byte corresponding to the current position in the encoding key
                bytTwoByte = CByte(Asc(Mid$(strKey, intCount, 1)))
                'Use the Rolling Subtract function to decrypt strEncryptString
                strDecrypt &= Chr(RollSubtract(bytOneByte, bytTwoByte))
                intCount += 1
                If intCount > Len(strKey) Then
                    intCount = 1
                End If
            Next i
            Return strDecrypt
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With

        End Try
    End Function
    ''' <summary>Public Encrypt function.  Will encrypt a string based on a one
    ''' time pad (strKey).  No same text in the same string will have the
    ''' same encrypted value.</summary>
    ''' <param name="strString">String to be encypted.</param>
    ''' <param name="strKey">1-Time-Pad Key for encryption.</param>
    ''' <returns>String is encrypted with the strKey provided.  Will return 
    ''' the encoded string.</returns>
    Public Function Encrypt(ByVal strString As String, ByVal strKey As String) As String

        Try
            Dim i As Integer 'For loop counter to increment through the string length
            Dim intCount As Integer 'For incrementing the key string
            Dim bytOneByte As Byte 'Byte value of one byte from the original string
            Dim bytTwoByte As Byte 'Byte value of one byte from the key
            Dim strEncrypt As String 'Holds the encoded string.
            intCount = 1 'Start Count = 1; position of first character in key
            For i = 1 To Len(strString)
                bytOneByte = CByte(Asc(Mid$(strString, i, 1))) 'get value of one character
                bytTwoByte = CByte(Asc(Mid$(strKey, intCount, 1))) 'get value of one character of key
                strEncrypt &= ToHex(RollAdd(bytOneByte, bytTwoByte)) 'given to EncryptChar
                intCount += 1
                If intCount > Len(strKey) Then
                    intCount = 1
                End If
            Next i
            Return strEncrypt
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try

    End Function
    ''' <summary>Funtion to add one byte value with another.  If the sum is 
    ''' greater than 255, the difference from 255 is returned from 0.
    ''' For example: RollAdd(100, 240) will return 85</summary>
    ''' <param name="intOne">Byte Value 1.</param>
    ''' <param name="intTwo">Byte Value 2.</param>
    ''' <returns>Byte value == to the sum of the two byte parameters passed.</returns>
    Public Function RollAdd(ByVal intOne As Byte, ByVal intTwo As Byte) As Byte
        Try
            If CInt(intOne) + intTwo <= 255 Then
                Return CByte(CInt(intOne) + intTwo)
            Else
                Return CByte(CInt(intOne) + intTwo - 255)
            End If
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try
    End Function
    ''' <summary>Function to subtract one byte value with another.  If the difference
    ''' is less than 0, it will "roll" to 255.
    ''' For example: RollSubtract(30, 100) will return 185</summary>
    ''' <param name="intOne">Byte Value 1.</param>
    ''' <param name="intTwo">Byte Value 2.</param>
    ''' <returns>Byte value == to the difference of the two byte parameters passed.</returns>
    Public Function RollSubtract(ByVal intOne As Byte, ByVal intTwo As Byte) As Byte
        Try
            If intOne < intTwo Then
                Return CByte(intOne + 255 - intTwo)
            Else
                Return CByte(intOne - intTwo)
            End If
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try
    End Function
    ''' <summary>Function to convert a byte value (0 - 255) to Hexadecimal.
    ''' No full error checking here.</summary>
    ''' <param name="intNum">The Byte value to be converted.</param>
    ''' <returns>String value of the converted value.</returns>
    Public Function ToHex(ByVal intNum As Byte) As String
        Try
            Dim Tmp As String
            Dim HexDgts() As String
            Dim Done As Boolean
            Dim i As Integer
            'I know, I know, don't say it, I should have done this with a
            'resource file, but that only works in VB6 addons...oh, no.
            HexDgts = New String(15) {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F"}
            'array of hex digits
            Done = False
            Do While Not Done ' Loop until done.
                Tmp = HexDgts(intNum Mod 16) & Tmp ' Get the last hex digit
                For i = 1 To 4
                    intNum = CByte(intNum \ 2) ' Divide by two four times to
                Next ' get rid of the last hex digit.
                If intNum <= 0 Then
                    Done = True
                End If
            Loop
            If Len(Tmp) = 1 Then Tmp = "0" & Tmp
            Return Tmp
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try
    End Function
    ''' <summary>Function to convert a Hexadecimal string value to byte value.
    ''' No full error checking here.</summary>
    ''' <param name="strHex">The String value to be converted.</param>
    ''' <returns>Byte value of the converted string.</returns>
    Public Function ToByte(ByVal strHex As String) As Byte
        ' Given two hex digits, this function returns the
        ' corresponding integer (byte) value
        Try
            Return CByte("&H" & strHex)
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try
    End Function
End Class
Public NotInheritable Class TFConversions
    'Developed 02/26/02
    'Last Updated 02/26/02
    Public Shared Function JS_CBool(ByVal obj As Object) As Boolean
        Try
            Return CBool(obj)
        Catch
            Return False
        End Try
    End Function
    Public Shared Function JS_CInt(ByVal obj As Object) As Integer
        Try
            Return CInt(obj)
        Catch
            Return 0
        End Try
    End Function
    Public Shared Function MSToTime(ByVal lngMS As Long) As String
        Try
            'overhead
            Dim intHours As Integer
            Dim intMinutes As Integer
            Dim sngSeconds As Single
            Dim lngMilliSec As Long
            lngMilliSec = lngMS
            intHours = JS_CInt(lngMilliSec \ 3600000)
            If intHours > 0 Then lngMilliSec -= CLng(intHours) * 3600000
            intMinutes = JS_CInt(lngMilliSec \ 60000)
            If intMinutes > 0 Then lngMilliSec -= intMinutes * 60000
            sngSeconds = CSng(lngMilliSec / 1000)
            Return intHours & ":" & Right$("00" & intMinutes, 2) & ":" & sngSeconds
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try
    End Function
End Class
''' <summary>Class to create a binary tree.  Will insert and search faster than 
''' any other construct, when sorting an array of values.</summary>
Public Class TFBinaryTree
    Private Class TFBinTreeNode
        Private m_strValue As String
        Private m_LowNode As TFBinTreeNode
        Private m_HighNode As TFBinTreeNode
        Private m_Count As Long

        Public Sub New(ByVal strValue As String)
            m_strValue = strValue
        End Sub
        Public Shadows ReadOnly Property ToString() As String
            Get
                Return m_strValue
            End Get
        End Property
        Public Property LowNode() As TFBinTreeNode
            Get
                Return m_LowNode
            End Get
            Set(ByVal Value As TFBinTreeNode)
                m_LowNode = Value
            End Set
        End Property
        Public Property HighNode() As TFBinTreeNode
            Get
                Return m_HighNode
            End Get
            Set(ByVal Value As TFBinTreeNode)
                m_HighNode = Value
            End Set
        End Property
        Public Property Count() As Long
            Get
                Return m_Count
            End Get
            Set(ByVal Value As Long)
                m_Count = Value
            End Set
        End Property
    End Class
    Private m_BaseNode As TFBinTreeNode
    Private m_intNodeCount As Long = 0

    Public ReadOnly Property NodeCount() As Long
        Get
            Return m_intNodeCount
        End Get
    End Property
    Public Function AddNode(ByVal strValueToAdd As String) As Boolean
        If m_BaseNode Is Nothing Then 'if the base node does not exist, create it
            m_BaseNode = New TFBinTreeNode(strValueToAdd)
            m_intNodeCount += 1
            AddNode = True
        Else 'base node exists
            Dim objNode As TFBinTreeNode
            objNode = m_BaseNode
            While True
                If objNode.ToString = strValueToAdd Then 'if value already exists, increase count
                    objNode.Count += 1
                    Return False
                ElseIf objNode.ToString > strValueToAdd Then
                    If objNode.LowNode Is Nothing Then
                        objNode.LowNode = New TFBinTreeNode(strValueToAdd)
                        m_intNodeCount += 1
                        Return True
                    Else
                        objNode = objNode.LowNode
                    End If
                Else
                    If objNode.HighNode Is Nothing Then
                        objNode.HighNode = New TFBinTreeNode(strValueToAdd)
                        m_intNodeCount += 1
                        Return True
                    Else
                        objNode = objNode.HighNode
                    End If
                End If
            End While
        End If
    End Function
    Public Function NodeInTree(ByVal strValueToCheck As String) As Boolean
        If m_BaseNode Is Nothing Then Return False
        Dim objNode As TFBinTreeNode
        objNode = m_BaseNode
        While True
            If objNode.ToString = strValueToCheck Then
                Return True
            ElseIf objNode.ToString > strValueToCheck Then
                objNode = objNode.LowNode
            Else
                objNode = objNode.HighNode
            End If
            If objNode Is Nothing Then
                Return False
            End If
        End While
    End Function
    Public Sub Clear()
        If Not m_BaseNode Is Nothing Then
            ReleaseNode(m_BaseNode)
            m_BaseNode = Nothing
            m_intNodeCount = 0
        End If
    End Sub
    Private Sub ReleaseNode(ByVal objNode As TFBinTreeNode)
        If Not objNode.LowNode Is Nothing Then
            ReleaseNode(objNode.LowNode)
        End If
        If Not objNode.HighNode Is Nothing Then
            ReleaseNode(objNode.HighNode)
        End If
        objNode = Nothing
    End Sub
    Public Function SortedList() As String()
        Dim objStrCat As New TFStringCat()
        If Not m_BaseNode Is Nothing Then
            CatalogBranch(m_BaseNode, objStrCat)
        End If
        Return objStrCat.ToArray
    End Function

    Private Sub CatalogBranch(ByVal objNode As TFBinTreeNode, ByRef objStrCat As TFStringCat)
        If Not objNode.LowNode Is Nothing Then
            CatalogBranch(objNode.LowNode, objStrCat)
        End If
        objStrCat.Add(objNode.ToString)
        If Not objNode.HighNode Is Nothing Then
            CatalogBranch(objNode.HighNode, objStrCat)
        End If
    End Sub
End Class
Public NotInheritable Class JSUtilities

    ''' <summary>Readable version of ConnectionState Flags enum.</summary>
    ''' <param name="objState">Flag enumeration Value.</param>
    ''' <returns>Readable value of enum flag</returns>
    Public Shared Function GetConnectionState(ByVal objState As ConnectionState) As String
        Dim strState As String

        Try
            Select Case objState
                Case ConnectionState.Broken
                    strState = "Broken"
                Case ConnectionState.Closed
                    strState = "Closed"
                Case ConnectionState.Connecting
                    strState = "Connecting"
                Case ConnectionState.Executing
                    strState = "Executing"
                Case ConnectionState.Fetching
                    strState = "Fetching"
                Case ConnectionState.Open
                    strState = "Open"
            End Select

            Return strState
        Catch ex As Exception
            With New TFError()
                .HandleError(ex)
            End With
        End Try
    End Function
    Public Shared Sub Busy(ByVal varForm As Windows.Forms.Form)
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        varForm.Enabled = False
    End Sub
    Public Shared Sub NotBusy(ByVal varForm As Windows.Forms.Form)
        Windows.Forms.Cursor.Current = Cursors.Default
        varForm.Enabled = True
    End Sub
    ''' <summary>Routine to encode any characters that may cause problems with
    ''' the saving of setting information.</summary>
    ''' <param name="strString">The string to be encoded.</param>
    ''' <returns>A string encoded with special characters that are not
    ''' allowed in settings.</returns>
    ''' <history>Last Updated 09/22/04. 'Release 1.0</history>
    Public Shared Function EncodeSetting(ByVal strString As String) As String
        Dim strRet As String
        'End of line characters(vblf) are encoded to ASCII 254, thorn ("þ")
        strRet = Replace(strString, vbLf, Chr(254))
        'Ampersands are encoded to ASCII 253, y with an acute accent ("ý")
        strRet = Replace(strRet, "&", Chr(253))
        'Equals signs are encoded to ASCII 252, u with a diaeresis (umlaut) ("ü")
        strRet = Replace(strRet, "=", Chr(252))

        Return strRet
    End Function
    ''' <summary>Routine to decode any special characters back to readable text.</summary>
    ''' <param name="strString">Encoded string to be decoded.</param>
    ''' <returns>String returned as "readable" text.</returns>
    ''' <history>Last Updated 09/22/04. 'Release 1.0</history>
    Public Shared Function DecodeSetting(ByVal strString As String) As String
        Dim strRet As String
        'Encoded end of line characters (ASCII 254) are restored
        strRet = Replace(strString, Chr(254), vbLf)
        'Encoded ampersands (ASCII 253) are restored
        strRet = Replace(strRet, Chr(253), "&")
        'Encoded equals signs (ASCII 252) are restored
        strRet = Replace(strRet, Chr(252), "=")

        Return strRet
    End Function

End Class
''' <summary>How a table, field, procedure or parameter read from the database matched the profile.</summary>
Public Enum enumLoadStatus As Integer
    ''' <summary>In the database but not in the profile.</summary>
    lsNotRead = 1
    ''' <summary>Matched with the profile.</summary>
    lsRead = 2
    ''' <summary>The profile defines it differently; the details say how.</summary>
    lsConflict = 3
End Enum
