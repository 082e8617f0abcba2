''' <summary>
''' Builds generated test-data strings from a format template. ExpandFormatString copies plain
''' characters and replaces each percent code with a value: names and address-style values come from
''' stored procedures run on JSSupportDB.SuppConn, digit runs come from GetGenNumber, and %FD(name)
''' copies another field's last generated value from the JSTable passed in. Each lookup reads one
''' row, closes its reader, and then changes the text's case according to JSSettings.NameGenStyle.
''' Exceptions are passed to TFError, and the method then returns an empty string or whatever text
''' it had built so far.
''' </summary>
Public Class StringSystemTypes

#Region "Declarations of Public Variables & Objects"

	Dim m_objJSDB As JSDatabase

#End Region

	Sub New(ByVal objDB As JSDatabase)
		m_objJSDB = objDB
	End Sub

	''' <summary>
	''' Scans strFormat one character at a time. Each recognised code moves i to the code's last
	''' character, so the loop's own step resumes the scan just after it. An empty format skips the
	''' loop and returns Nothing, because strResult is never assigned.
	''' </summary>
	Public Function ExpandFormatString(ByVal strFormat As String, ByVal objJSTab As JSTable) As String

		Try

			Dim i As Integer
			Dim k As Integer
			Dim c As Char
			Dim strResult As String

			Dim strPart As String

			For i = 0 To Len(strFormat) - 1
				c = CChar(strFormat.Substring(i, 1))

				' A % needs at least two characters after it to be read as a code. A % near the
				' end falls to the Else branch and is copied as plain text.
				If c = "%" And strFormat.Length >= i + 3 Then

					Select Case strFormat.Substring(i + 1, 2)

						Case "FM" : strResult &= GetFirstName("M") : i += 2			'Gen First Male Name
						Case "FF" : strResult &= GetFirstName("F") : i += 2			'Gen First Female Name
						Case "FN" : strResult &= GetFirstName() : i += 2			'Gen First Name
						Case "MM" : strResult &= GetMiddleName("M") : i += 2		'Gen Middle Male Name
						Case "MF" : strResult &= GetMiddleName("F") : i += 2		'Gen Middle Female Name
						Case "MN" : strResult &= GetMiddleName() : i += 2			'Gen Middle Name
						Case "BN" : strResult &= GetFirstAndMiddleName() : i += 2	'Gen First & Middle Name
						Case "BM" : strResult &= GetFirstAndMiddleName("M") : i += 2	'Gen First & Middle Male Name
						Case "BF" : strResult &= GetFirstAndMiddleName("F") : i += 2'Gen First & Middle Female Name
						Case "LN" : strResult &= GetLastName() : i += 2			'Gen Last Name
						Case "RD" : strResult &= GetOtherName("Name", "StreetNames") : i += 2	'Gen Random Roads
						Case "RT" : strResult &= GetOtherName("Name", "RoadTypes") : i += 2		'Gen Random Roadtypes
						Case "SA" : strResult &= GetOtherName("Abbrv", "RoadTypes") : i += 2	'Gen Random Roadtypes
						Case "CY" : strResult &= GetOtherName("Name", "CityNames") : i += 2		'Gen Random Cities
						Case "ST" : strResult &= GetOtherName("Name", "StateNames") : i += 2	'Gen Random States
						Case "SC" : strResult &= GetOtherName("Abbrv", "StateNames") : i += 2	'Gen Random State Abbrvs
						Case "ZP" : strResult &= GetOtherName("Code", "ZipCodes") : i += 2		'Gen Zip Codes
						Case "UN" : strResult &= GetOtherName("Name", "UniversityNames") : i += 2	'Gen Universities
						Case "EM" : strResult &= GetOtherName("Name", "EmailAddresses") : i += 2	'Gen Email Addresses
						Case "DM" : strResult &= GetOtherName("Name", "Domains") : i += 2			'Gen Domains
						Case "DG"														'Gen Digit
							' Mid is 1-based, so position i + 4 is the character right after the
							' code. For "%DG(+3)" at i = 0, InStr finds ")" at k = 7, the
							' substring is "(+3)" with both parens, and i becomes 6, which ends
							' the scan after the ")". If no "(" follows, nothing is appended and i
							' is not advanced, so the % is dropped and the letters DG are copied
							' as text.
							If Mid(strFormat, i + 4, 1) = "(" Then
								k = InStr(i + 3, strFormat, ")")
								' InStr returns 0 when there is no ")". In that case the default
								' digit rules are used and only the %DG is consumed.
								If k > 1 Then
									strResult &= GetGenNumber(strFormat.Substring(i + 3, k - (i + 3)))
									i = k - 1
								Else
									strResult &= GetGenNumber("")
									i += 2
								End If
							End If

						Case "FD"														'Field INDEX =x
							If Mid(strFormat, i + 4, 1) = "(" Then
								k = InStr(i + 3, strFormat, ")")
								If k > 1 Then
									' This substring excludes both parens. For "%FD(City)" at i =
									' 0, k = 9 and the name is Substring(4, 4) = "City". An
									' unknown field name appends nothing but still skips past the
									' ")".
									If Not objJSTab.Fields.ItemByName(strFormat.Substring(i + 4, k - (i + 5))) Is Nothing Then
										strPart = objJSTab.Fields.ItemByName(strFormat.Substring(i + 4, k - (i + 5))).LastGeneratedValue
										' A value that starts with a quote loses its first and
										' last characters, so 'Smith' is inserted as Smith.
										If Mid(strPart, 1, 1) = "'" Then
											strPart = Mid(strPart, 2, Len(strPart) - 2)
										End If
										strResult &= strPart
									End If 'Not Nothing
									i = k - 1
								Else
									strResult &= "Error: No Closing Paren"
									i += 2
								End If
							End If
						' Only the % is appended here and i is left unchanged, so the two letters
						' that follow are copied as ordinary characters on later passes.
						Case Else
							strResult &= "%"
					End Select
				Else
					strResult &= c
				End If
			Next

			Return strResult

		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
			Return ""
		End Try

	End Function

	''' <summary>
	''' Receives the parenthesised option text from %DG, or "" for the defaults: one to iRepeat
	''' digits, each drawn from iPrefix to iHighRange, with no padding.
	''' </summary>
	Private Function GetGenNumber(ByVal strCode As String) As String

		Try

			Dim i As Integer
			Dim iChoice As Integer
			Dim iHighRange As Integer
			Dim iLowRange As Integer
			Dim iRepeat As Integer
			Dim bolPrefixReached As Boolean
			Dim iRandRepeat As Integer
			Dim iPrefix As Integer
			Dim strPrefixZero As String
			Dim strParts() As String
			Dim strPart As String

			iPrefix = 0
			iHighRange = 9
			iLowRange = 1
			iRepeat = 1
			strPrefixZero = ""

			If Len(strCode) > 0 Then
				' Removes the surrounding "(" and ")" before the comma-separated options are
				' split.
				strCode = strCode.Substring(1, Len(strCode) - 2)
				strParts = Split(strCode, ",")

				' Each option is keyed by its first character. Non-numeric values and unknown keys
				' are ignored. A "<" value above 9 lets a single draw append more than one
				' character.
				For Each strPart In strParts
					Select Case Left(strPart, 1)
						Case "Z"							'Pad with 0
							strPrefixZero = "0"
						Case "S"							'Pad with spaces
							strPrefixZero = " "
						Case "-"							'Low Digit Range
							If IsNumeric(strPart.Substring(1)) Then
								iLowRange = CInt(strPart.Substring(1))
							End If
						Case "+"							'Number of Digits
							If IsNumeric(strPart.Substring(1)) Then
								iRepeat = CInt(strPart.Substring(1))
							End If
						Case ">"                                                ' Set this for higher chance of 0 generation
							If IsNumeric(strPart.Substring(1)) Then
								iPrefix = CInt(strPart.Substring(1))
							End If
						Case "<"                                                ' Set this for lower Chance of non-zero
							If IsNumeric(strPart.Substring(1)) Then
								iHighRange = CInt(strPart.Substring(1))
							End If
					End Select
				Next

			End If

			bolPrefixReached = False
			iRandRepeat = JSRandoms.rnd(iLowRange, iRepeat)

			' Zeros drawn before the first non-zero digit are replaced by strPrefixZero, which is
			' empty unless Z or S was given. For example, with "(Z,+4)" the draws 0,0,5,0 give
			' "0050", while "(+4)" gives "50". If every draw is 0 and there is no padding, the
			' result stays Nothing.
			For i = 1 To iRandRepeat
				iChoice = JSRandoms.rnd(iPrefix, iHighRange)

				If iChoice > 0 Then
					bolPrefixReached = True
				End If

				If bolPrefixReached Then
					GetGenNumber &= iChoice.ToString
				ElseIf iChoice > 0 Then
					GetGenNumber &= iChoice.ToString
				Else
					GetGenNumber &= strPrefixZero
				End If
			Next

		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Function

	''' <summary>
	''' strSex is ByRef: after a row is read, it is overwritten with the gender in column 1 of that
	''' row, so callers that pass a variable learn which gender was chosen.
	''' </summary>
	Private Function GetFirstName(Optional ByRef strSex As String = "") As String

		Try

			Dim iNameGenStyle As Integer

			Dim cmd As New SqlClient.SqlCommand
			cmd.Connection = JSSupportDB.SuppConn
			cmd.CommandText = "GetFirstName"
			cmd.CommandType = CommandType.StoredProcedure
			cmd.Parameters.Add("@Gender", strSex)

			Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
			Dim strGeneratedValue As String

			If reader.Read() Then
				strGeneratedValue = reader(0).ToString.Trim
				strSex = reader(1).ToString.Trim
			Else
				strGeneratedValue = ""
			End If

			' The reader is closed before returning so the shared support connection is free for
			' the next command.
			reader.Close()
			reader = Nothing

			iNameGenStyle = JSSettings.NameGenStyle
			' Style 3 picks a case at random for each value. A result of 1, like any value other
			' than 0 or 2, keeps the case stored in the database.
			If iNameGenStyle = 3 Then iNameGenStyle = JSRandoms.rnd(0, 2)

			Select Case iNameGenStyle	' 0=Upper 1=Proper 2=Lower

				Case 0
					strGeneratedValue = UCase(strGeneratedValue)
				Case 2
					strGeneratedValue = LCase(strGeneratedValue)

			End Select

			Return strGeneratedValue

		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
			Return ""
		End Try

	End Function

	Private Function GetMiddleName(Optional ByVal strSex As String = "") As String

		Try
			GetMiddleName = GetFirstName(strSex)
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Function

	Private Function GetFirstAndMiddleName(Optional ByVal strSex As String = "") As String

		Try
			Dim strFirstName As String
			Dim strMiddleName As String

			' The first call writes the returned gender back into strSex, so the middle name is
			' drawn with the same gender as the first name even when strSex started empty.
			strFirstName = GetFirstName(strSex)
			strMiddleName = GetFirstName(strSex)

			GetFirstAndMiddleName = strFirstName.Trim & " " & strMiddleName.Trim
		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
		End Try

	End Function

	Private Function GetLastName() As String

		Try

			Dim iNameGenStyle As Integer

			Dim cmd As New SqlClient.SqlCommand
			cmd.Connection = JSSupportDB.SuppConn
			cmd.CommandText = "GetLastName"
			cmd.CommandType = CommandType.StoredProcedure

			Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
			Dim strGeneratedValue As String

			If reader.Read() Then
				strGeneratedValue = reader(0).ToString.Trim
			Else
				strGeneratedValue = ""
			End If

			reader.Close()
			reader = Nothing

			iNameGenStyle = JSSettings.NameGenStyle
			If iNameGenStyle = 3 Then iNameGenStyle = JSRandoms.rnd(0, 2)

			Select Case iNameGenStyle	' 0=Upper 1=Proper 2=Lower

				Case 0
					strGeneratedValue = UCase(strGeneratedValue)
				Case 2
					strGeneratedValue = LCase(strGeneratedValue)

			End Select

			Return strGeneratedValue

		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
			Return ""
		End Try

	End Function

	''' <summary>
	''' Runs the procedure "Get" &amp; strTable and reads column 0 for "Name" or "Code" and column 1
	''' for "Abbrv". An empty result set or a NULL column yields "".
	''' </summary>
	Private Function GetOtherName(ByVal strField As String, ByVal strTable As String) As String

		Try

			Dim iFieldIndex As Integer
			Dim iNameGenStyle As Integer

			' An unrecognised strField leaves iFieldIndex at 0.
			Select Case strField
				Case "Name" : iFieldIndex = 0
				Case "Code" : iFieldIndex = 0
				Case "Abbrv" : iFieldIndex = 1
			End Select

			Dim cmd As New SqlClient.SqlCommand
			cmd.Connection = JSSupportDB.SuppConn
			cmd.CommandText = "Get" & strTable
			cmd.CommandType = CommandType.StoredProcedure

			Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
			Dim strGeneratedValue As String

			If reader.Read() Then
				strGeneratedValue = reader(iFieldIndex).ToString.Trim
			Else
				strGeneratedValue = ""
			End If

			reader.Close()
			reader = Nothing

			iNameGenStyle = JSSettings.NameGenStyle
			' Here the random style can also be 3, which, like 1, leaves the value's case
			' unchanged.
			If iNameGenStyle = 3 Then iNameGenStyle = JSRandoms.rnd(0, 3)

			Select Case iNameGenStyle	' 0=Upper 1=Proper 2=Lower

				Case 0
					strGeneratedValue = UCase(strGeneratedValue)
				Case 2
					strGeneratedValue = LCase(strGeneratedValue)

			End Select

			Return strGeneratedValue

		Catch ex As System.Exception
			Dim NewError As New TFError(False)
			NewError.HandleError(ex)
			Return ""
		End Try

	End Function

	Private Function GetOtherField() As String

	End Function

End Class
