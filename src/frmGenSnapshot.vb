''' <summary>
''' A summary of the generation details for the entire database: the tables and procedures in
''' generation order with their settings, and how each field or parameter is generated. Built once,
''' in Load, from the profile passed to the constructor; printed like frmConflictReport.
''' </summary>
Public Class frmGenSnapshot
    Inherits JSMasterWindow

    Private m_JSDB As JumpStart.JSDatabase

    ''' <summary>
    ''' The % codes of a format string and the names the report shows for them when
    ''' JSSettings.ExpandFormatsInReport is set, taken from the JSFormatStringRTB menu.
    ''' </summary>
    Private Shared m_strFormatNames(,) As String = { _
        {"%FM", "[Male First Name]"}, {"%FF", "[Female First Name]"}, {"%FN", "[First Name]"}, _
        {"%MM", "[Male Middle Name]"}, {"%MF", "[Female Middle Name]"}, {"%MN", "[Middle Name]"}, _
        {"%BM", "[Male First Middle Pair]"}, {"%BF", "[Female First Middle Pair]"}, {"%BN", "[First Middle Pair]"}, _
        {"%LN", "[Last Name]"}, {"%RD", "[Street Name]"}, {"%RT", "[Street Type]"}, _
        {"%SA", "[Street Type Abbr.]"}, {"%CY", "[City Name]"}, {"%ST", "[State Name]"}, _
        {"%SC", "[State Code]"}, {"%ZP", "[Zip Code]"}, {"%UN", "[University Name]"}, _
        {"%EM", "[Email Address]"}, {"%DM", "[Domain]"}, {"%DG", "[Digit]"}, {"%FD", "[Field]"}}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal objJSDB As JSDatabase)
        Me.New()
        Try
            m_JSDB = objJSDB
        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    Private Sub frmGenSnapshot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim strName As String
            Dim objTbl As JSTable
            Dim objFld As JSField
            Dim objProc As JSStoredProcedure
            Dim objParam As JSParameter

            Me.rtbReport.Text = ""
            Me.rtbReportPrint.Text = ""
            JSRepSupp.AddReportLine(Me.rtbReport, "Generation Report - " & m_JSDB.DBName & vbCrLf & vbCrLf, True, False, False, 12)

            ' A profile without tables or procedures has no order (Nothing) for them.
            JSRepSupp.AddReportLine(Me.rtbReport, "Tables" & vbCrLf, True, False, True, 10)
            If Not m_JSDB.GetTableGenOrder Is Nothing Then
                For Each strName In m_JSDB.GetTableGenOrder
                    objTbl = m_JSDB.Tables.ItemByName(strName)
                    JSRepSupp.AddReportLine(Me.rtbReport, objTbl.TableName & vbCrLf, True, False, False, 9)
                    JSRepSupp.AddReportLine(Me.rtbReport, "  Generate: " & YesNo(objTbl.Gen) & _
                        "   Records: " & objTbl.MinRecCount & " to " & objTbl.MaxRecCount & vbCrLf & _
                        "  Generation Threshold: " & objTbl.WriteRecordsAt & _
                        "   Delete Records First: " & YesNo(objTbl.DelRecordsFirst) & vbCrLf)
                    For Each objFld In objTbl.Fields
                        JSRepSupp.AddReportLine(Me.rtbReport, "    " & objFld.FieldName, True)
                        JSRepSupp.AddReportLine(Me.rtbReport, " (" & objFld.TypeName & "): " & GenerationDetails(objFld) & vbCrLf)
                    Next
                Next
            End If

            JSRepSupp.AddReportLine(Me.rtbReport, vbCrLf & "Stored Procedures" & vbCrLf, True, False, True, 10)
            If Not m_JSDB.GetProcGenOrder Is Nothing Then
                For Each strName In m_JSDB.GetProcGenOrder
                    objProc = m_JSDB.Procedures.ItemByName(strName)
                    JSRepSupp.AddReportLine(Me.rtbReport, objProc.ProcName & vbCrLf, True, False, False, 9)
                    JSRepSupp.AddReportLine(Me.rtbReport, "  Generate: " & YesNo(objProc.Gen) & _
                        "   Calls: " & objProc.MinRunCount & " to " & objProc.MaxRunCount & vbCrLf)
                    For Each objParam In objProc.Parameters
                        JSRepSupp.AddReportLine(Me.rtbReport, "    " & objParam.ParameterName, True)
                        JSRepSupp.AddReportLine(Me.rtbReport, " (" & objParam.TypeName & "): " & GenerationDetails(objParam) & vbCrLf)
                    Next
                Next
            End If

            Me.rtbReport.Select(0, 0)
            Me.rtbReport.ScrollToCaret()
        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    Private Function YesNo(ByVal bol As Boolean) As String
        If bol Then Return "Yes"
        Return "No"
    End Function

    ''' <summary>
    ''' The generation type and its settings, for a field or a parameter (late bound: the field and
    ''' parameter classes of one kind share these member names and enumFillTypes values).
    ''' </summary>
    Private Function GenerationDetails(ByVal objItem As Object) As String
        Dim strKind As String = Mid(TypeName(objItem), InStr(TypeName(objItem), "_") + 1)
        Dim strRet As String
        Dim dblWeights As Object, objMins As Object, objMaxs As Object
        Dim i As Integer

        If strKind = "Unsupported" Then Return "Null is always generated"
        Select Case CInt(objItem.GenType)
            Case JSField.enumFillTypes.ftDefault
                Return "Default"
            Case JSField.enumFillTypes.ftPureRandom
                If strKind = "String" Then Return "Pure Random, length " & objItem.RandomMinLength & " to " & objItem.RandomMaxLength
                If strKind = "Date" Then Return "Pure Random, " & objItem.RandomStart & " to " & objItem.RandomEnd
                Return "Pure Random, " & objItem.RandomMin & " to " & objItem.RandomMax
            Case JSField.enumFillTypes.ftFieldSelect
                Return "Field Select, " & objItem.FieldSelectValue
            Case JSField.enumFillTypes.ftWeightedRandom
                strRet = "Weighted Random"
                If strKind = "Boolean" Then Return strRet & ", True " & objItem.TrueWeight & " / False " & objItem.FalseWeight
                ' Strings are weighted one string each, the others by bands from a minimum to a maximum.
                If strKind = "String" Then
                    If objItem.GetStringList(dblWeights, objMins) Then
                        For i = 0 To UBound(dblWeights)
                            strRet &= ", " & dblWeights(i) & ": '" & ExpandFormats(objMins(i)) & "'"
                        Next
                    End If
                ElseIf objItem.GetRandomWeights(dblWeights, objMins, objMaxs) Then
                    For i = 0 To UBound(dblWeights)
                        strRet &= ", " & dblWeights(i) & ": " & objMins(i) & " to " & objMaxs(i)
                    Next
                End If
                Return strRet
            Case JSField.enumFillTypes.ftIncrementing
                strRet = "Incrementing from " & objItem.IncrementingStart & " by " & objItem.IncrementingBy
                ' The unit names are the enumINCREMENTUNITS names without their "inc".
                If strKind = "Date" Then strRet &= " " & Mid(objItem.IncrementingUnit.ToString, 4)
                Return strRet
            Case JSField.enumFillTypes.ftFormatted
                Return "Formatted, " & ExpandFormats(objItem.FormattedString)
            Case JSField.enumFillTypes.ftFromSQL
                Return "From SQL, " & objItem.SQLGenQuery
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' With JSSettings.ExpandFormatsInReport set, writes each % code as its bracketed name, so
    ''' "%FN %LN" reads "[First Name] [Last Name]". Arguments stay, as in "[Digit](-3,+6)".
    ''' </summary>
    Private Function ExpandFormats(ByVal strFormat As String) As String
        Dim i As Integer
        If Not JSSettings.ExpandFormatsInReport Or strFormat Is Nothing Then Return strFormat
        For i = 0 To UBound(m_strFormatNames)
            strFormat = Replace(strFormat, m_strFormatNames(i, 0), m_strFormatNames(i, 1))
        Next
        Return strFormat
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same layout as frmConflictReport: the two report boxes fill the width and the buttons are
    ''' centred as a pair below them.
    ''' </summary>
    Private Sub frmGenSnapshot_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            If Me.Width < 450 Then
                Me.Width = 450
            End If
            Me.Label1.Left = 10
            Me.Label1.Width = Me.ClientSize.Width - 20
            With Me.rtbReport
                .Left = 10
                .Width = Me.ClientSize.Width - 20
                .Height = Me.ClientSize.Height - 120
            End With
            With Me.rtbReportPrint
                .Left = 10
                .Width = Me.ClientSize.Width - 20
                .Height = Me.ClientSize.Height - 120
            End With
            Me.btnOk.Top = Me.ClientSize.Height - 40
            Me.btnOk.Left = CInt(Me.ClientSize.Width / 2 - (Me.btnOk.Width + 10))
            Me.btnPrint.Top = Me.ClientSize.Height - 40
            Me.btnPrint.Left = CInt(Me.ClientSize.Width / 2 + 10)
        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a never-scrolled copy of the report straight to the default printer, as
    ''' frmConflictReport does.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Me.rtbReportPrint.Rtf = Me.rtbReport.Rtf

            Dim printDoc As New System.Drawing.Printing.PrintDocument()
            AddHandler printDoc.BeginPrint, AddressOf printDoc_BeginPrint
            AddHandler printDoc.PrintPage, AddressOf printDoc_PrintPage
            AddHandler printDoc.EndPrint, AddressOf printDoc_EndPrint
            printDoc.Print()
        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    'Where the printing has got to; each job starts again at the first character.
    Private m_nFirstCharOnPage As Integer
    Private Sub printDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        m_nFirstCharOnPage = 0
    End Sub
    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            m_nFirstCharOnPage = Me.rtbReportPrint.FormatRange(False, e, m_nFirstCharOnPage, Me.rtbReportPrint.TextLength)
            e.HasMorePages = (m_nFirstCharOnPage < Me.rtbReportPrint.TextLength)
        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub
    Private Sub printDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.rtbReportPrint.FormatRangeDone()
    End Sub
End Class
