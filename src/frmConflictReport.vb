Option Compare Text

Imports JumpStart.JSRepSupp

''' <summary>
''' Builds the whole report once, in Load, from the profile passed to the constructor. The report
''' reflects the profile as it was when the window was first shown, not later edits.
''' </summary>
Public Class frmConflictReport
    Inherits JSMasterWindow

#Region "Variables"
    ''' <summary>
    ''' Only the constructor that takes a JSDatabase sets this. When the form is made with the
    ''' parameterless New, Load dereferences Nothing, and the exception goes to TFError before any
    ''' check runs.
    ''' </summary>
    Private m_JSDB As JumpStart.JSDatabase

    ''' <summary>
    ''' Once set, every later CheckDependencies call returns at once, so at most one cycle is
    ''' reported per run. The closing note in ReportOnCircularReferences tells the user to rerun.
    ''' </summary>
    Private bolCircRefFound As Boolean = False
    ''' <summary>
    ''' When this is still False at the end of Load, the report box is cleared and only the "No
    ''' Conflicts Detected" line is shown.
    ''' </summary>
    Private bolConflictsFound As Boolean = False
#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Me.New runs InitializeComponent before the profile is stored. Nothing is read from the
    ''' profile until Load.
    ''' </summary>
    Public Sub New(ByVal objJSDB As JSDatabase)
        Me.New()
        Try
            'Get a reference to this profile
            m_JSDB = objJSDB

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    Private Sub frmConflictReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Clear out the report text box
            Me.rtbReport.Text = ""
            Me.rtbReportPrint.Text = ""

#Region "First do field and param checks for string lengths"
            'First loop tables and processing all the fields in each.
            AddReportLine(Me.rtbReport, "Conflict Report" & vbCrLf & vbCrLf, True, False, False, 12)

            Dim objTbl As JSTable
            Dim objFld As JSField
            Dim objProc As JSStoredProcedure
            Dim objParam As JSParameter

            ' Table order and field checks cover only tables with Gen True. Their findings come
            ' before the cycle report, which is written once all tables are done.
            For Each objTbl In m_JSDB.Tables
                If objTbl.Gen = True Then
                    Call CheckTableOrder(objTbl)
                    For Each objFld In objTbl.Fields
                        Call CheckField(objFld, objTbl)
                    Next
                End If
            Next

            Call CheckForCircularDependencies()

            'Now loop procs and process all the parameters in each.
            For Each objProc In m_JSDB.Procedures
                If objProc.Gen Then
                    For Each objParam In objProc.Parameters
                        Call CheckParameter(objParam, objProc)
                    Next
                End If
            Next
#End Region

#Region "Finishing up"
            'Everything has been processed

            If bolConflictsFound = True Then
                'Output final statement for conflicted profiles
                AddReportLine(Me.rtbReport, vbCrLf & "Conflict Report Finished" & vbCrLf, True, False, False, 10)

            Else
                'Output statement for profiles without conflicts
                Me.rtbReport.Clear()
                ' Clear also removes the "Conflict Report" heading written at the start, so this
                ' single line is the whole report.
                AddReportLine(Me.rtbReport, "No Conflicts Detected" & vbCrLf, True, False, False, 10)

            End If

            ' Scroll back to the top of report
            Me.rtbReport.Select(0, 0)
            ' Select(0, 0) puts the caret at the start, so ScrollToCaret shows the top of the
            ' report after all the appends.
            Me.rtbReport.ScrollToCaret()
#End Region


        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    Private Sub CheckForCircularDependencies()
        Try
            bolCircRefFound = False

            ' All tables are walked, including those with Gen False. The field and order checks in
            ' Load only look at generated tables.
            For Each tb As JSTable In m_JSDB.Tables
                'Create a new stack 
                Dim ss As New Stack

                'Recursively determine dependencies
                CheckDependencies(ss, tb.TableName)

            Next

        Catch ex As Exception
            Dim objError As New JumpStart.TFError(False)
            objError.HandleError(ex)

        End Try
    End Sub

    ''' <summary>
    ''' This is a depth-first walk. The stack holds "Table.Field" entries for the current path. Each
    ''' field is pushed before its checks and popped at the end of its loop pass. Tables are not
    ''' marked as visited, so a table reached by several paths is walked once per path. A field with
    ''' both a foreign key and a field select is followed along both links.
    ''' </summary>
    Private Sub CheckDependencies(ByVal objS As Stack, ByVal strTable As String)
        Try
            'If a circular reference has already been found
            If bolCircRefFound Then Exit Sub

            'If it has not then do some work
            For Each fd As JSField In m_JSDB.Tables.ItemByName(strTable).Fields
                'Push this table and field onto the stack
                objS.Push(strTable & "." & fd.FieldName)

                'Check to see if the field is a FK
                If fd.ForeignKeyTable <> "" Then

                    'If it is then determine is the dependee is already in the stack of "parents"
                    If InStack(fd.ForeignKeyTable, objS) Then

                        'If it is then we have a circular reference and can report on it
                        objS.Push(fd.ForeignKeyTable & "." & fd.ForeignKeyField)
                        ' The target is pushed first, so the reported chain ends at the table that
                        ' closes the loop. It is popped again afterwards.
                        ReportOnCircularReferences(objS)
                        objS.Pop()
                        bolCircRefFound = True
                        ' Leaving here skips the Pop at the end of the loop, so this field's entry
                        ' stays on the stack. That causes no harm because bolCircRefFound makes
                        ' every caller leave too, and the stack is discarded.
                        Exit Sub

                    Else
                        'If it isn't then Recurse on the foreign key table (ie dependant table)
                        CheckDependencies(objS, fd.ForeignKeyTable)
                        If bolCircRefFound Then Exit Sub

                    End If

                End If

                'Check to see if the field uses an autolookup
                If fd.FieldSelectValue <> "" And fd.GenType = JumpStart.JSField.enumFillTypes.ftFieldSelect Then

                    'If it is then determine is the dependee is already in the stack of "parents"
                    If InStack(TableOf(fd.FieldSelectValue), objS) Then

                        'If it is then we have a circular reference and can report on it
                        objS.Push(fd.FieldSelectValue)
                        ReportOnCircularReferences(objS)
                        objS.Pop()
                        bolCircRefFound = True
                        Exit Sub

                    Else
                        'If it isn't then Recurse on the foreign key table (ie dependant table)
                        CheckDependencies(objS, TableOf(fd.FieldSelectValue))
                        If bolCircRefFound Then Exit Sub

                    End If

                End If

                objS.Pop()

            Next

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    ''' <summary>The table of a "schema.table.field" entry: the text before its last dot.</summary>
    Private Shared Function TableOf(ByVal strEntry As String) As String
        Return strEntry.Substring(0, strEntry.LastIndexOf("."c))
    End Function

    ''' <summary>The field of a "schema.table.field" entry: the text after its last dot.</summary>
    Private Shared Function FieldOf(ByVal strEntry As String) As String
        Return strEntry.Substring(strEntry.LastIndexOf("."c) + 1)
    End Function

    'This function is used to determine if a table name is currently in the tree (aka Stack) 
    Private Function InStack(ByVal str As String, ByVal objS As Stack) As Boolean
        Try
            'Loop through contents of stack
            Dim o As Object
            For Each o In objS
                ' Only the table, the text before the last ".", is compared. Option Compare Text
                ' makes the match case-insensitive. An empty stack returns False, and so does a
                ' handled exception, because the function then falls through with its default value.
                If str = TableOf(o.ToString) Then
                    Return True
                End If
            Next
            Return False

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Function


    ''' <summary>
    ''' Stack.ToArray lists the most recent push first. UBound is therefore the root field and index
    ''' 0 is the entry that closed the cycle. Each entry i is paired with entry i-1, the next link
    ''' in the path. For example, pushes "A.x", "B.y", "A.id" give the array {"A.id","B.y","A.x"}.
    ''' The output is "A.x is dependent on table B", then, indented by 2, "B.y is dependent on table
    ''' A". The closing entry appears only as a target. The stack always holds at least two entries
    ''' here, so the loop runs at least once.
    ''' </summary>
    Private Sub ReportOnCircularReferences(ByVal objS As Stack)
        Try
            'Loop the objs from the top of the stack and report on it until we get to the bottom (ie the first dependent table detected)
            Dim objArray() As Object
            Dim i As Integer
            Dim strTable As String
            Dim strField As String

            'Report on what the dependency info is
            bolConflictsFound = True
            AddReportLine(Me.rtbReport, "'CIRC101 -   " & _
            "While checking database for circular references, Jump Start found the following chain " & _
            "of dependencies." & vbCrLf, Color.Red, False, False, False, 8)

            objArray = objS.ToArray
            For i = UBound(objArray) To LBound(objArray) + 1 Step -1

                AddReportLine(Me.rtbReport, Space((Math.Abs(i - UBound(objArray)) * 2)) & objArray(i).ToString, True, False, False, 8)
                AddReportLine(Me.rtbReport, " is dependent on table ", False, False, False, 8)
                AddReportLine(Me.rtbReport, TableOf(objArray(i - 1).ToString), True, False, False, 8)

                'Determine how the first table is referenced to the second (through a foreign key or through field select.
                strTable = TableOf(objArray(i).ToString)
                ' This relies on every entry having the "Table.Field" form written by
                ' CheckDependencies; the table itself may hold a dot ("schema.table").
                strField = FieldOf(objArray(i).ToString)
                ' The foreign key is tested first. A field that has both a foreign key and a field
                ' select is labelled "via Foreign Key", whichever link closed the cycle.
                If m_JSDB.Tables.ItemByName(strTable).Fields.ItemByName(strField).ForeignKeyTable <> "" Then
                    'The reference was made via a foreign key
                    AddReportLine(Me.rtbReport, " via Foreign Key" & vbCrLf, False, False, False, 8)

                ElseIf m_JSDB.Tables.ItemByName(strTable).Fields.ItemByName(strField).GenType = JSField.enumFillTypes.ftFieldSelect Then
                    'Possibly through field select
                    AddReportLine(Me.rtbReport, " via Field Select" & vbCrLf, False, False, False, 8)

                End If

            Next

            'Add the reccomendation on how to handle the conflict
            AddReportLine(Me.rtbReport, "  Please note:  There may be more circular references.  To ensure that all have been dealt with, correct this reference and run the check again.  " & vbCrLf, False, True, False, 8)

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    Private Sub CheckField(ByVal fld As JSField, ByVal tbl As JSTable)
        Try
            'Check fields to be sure that they have a foreign key matching their field select (if defined (of course))
            If fld.ForeignKeyTable <> "" Then
                'Only check FK fields that are NOT using field select
                If fld.GenType <> JSField.enumFillTypes.ftFieldSelect Then
                    bolConflictsFound = True
                    AddReportLine(Me.rtbReport, "'FK102 - ", Color.Red, False, False, False, 8)
                    AddReportLine(Me.rtbReport, "'" & tbl.TableName & "." & fld.FieldName & "' ", True, False, False, 8)
                    AddReportLine(Me.rtbReport, "is dependent on ", False, False, False, 8)
                    AddReportLine(Me.rtbReport, "'" & fld.ForeignKeyTable & "." & fld.ForeignKeyField & "' ", True, False, False, 8)
                    AddReportLine(Me.rtbReport, "through a foreign key but does not use Field Select as it's data source." & vbCrLf & vbCrLf, False, False, False, 8)
                ElseIf fld.FieldSelectValue <> fld.ForeignKeyTable & "." & fld.ForeignKeyField Then
                    bolConflictsFound = True
                    AddReportLine(Me.rtbReport, "'FK101 - ", Color.Red, False, False, False, 8)
                    AddReportLine(Me.rtbReport, "'" & tbl.TableName & "." & fld.FieldName & "' ", True, False, False, 8)
                    AddReportLine(Me.rtbReport, "is dependent on ", False, False, False, 8)
                    AddReportLine(Me.rtbReport, "'" & fld.ForeignKeyTable & "." & fld.ForeignKeyField & "' ", True, False, False, 8)
                    AddReportLine(Me.rtbReport, "through a foreign key but uses ", False, False, False, 8)
                    AddReportLine(Me.rtbReport, "'" & fld.FieldSelectValue & "' ", True, False, False, 8)
                    AddReportLine(Me.rtbReport, "as it's data source." & vbCrLf & vbCrLf, False, False, False, 8)
                End If

            End If

            ' TypeName returns the runtime class name, so this matches JSField_String itself and
            ' no class derived from it.
            If TypeName(fld) = "JSField_String" Then 'Check string fields to be sure generated values match their MaxLength property

                Dim objFld As JSField_String
                objFld = CType(fld, JSField_String)

                Select Case fld.GenType
                    Case JSField.enumFillTypes.ftDefault
                        'No Maxlength specified so dont need to worry about default

                    Case JSField.enumFillTypes.ftFieldSelect
                        'Check maxlength of field supplying selection from database then check maxlength of field generating data
                        Dim objSupplyField As JSField_String = CType(m_JSDB.Tables.ItemByName(TableOf(fld.FieldSelectValue)).Fields.ItemByName(FieldOf(fld.FieldSelectValue)), JSField_String)

                        ' For example, a supplying field of MaxLength 50 feeding a field of
                        ' MaxLength 20 is reported. Equal lengths are not.
                        If objSupplyField.MaxLength > objFld.MaxLength Then
                            bolConflictsFound = True
                            AddReportLine(Me.rtbReport, "OV100 - ", Color.Red, False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & tbl.TableName & "." & fld.FieldName & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "is a String field defined as having a maximum length of ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & CType(fld, JSField_String).MaxLength & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "and is generated using ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'Field Select'.  ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "The generated data could be longer than the definition resulting in string truncation." & vbCrLf & vbCrLf, False, False, False, 8)
                        End If

                    Case JSField.enumFillTypes.ftFormatted
                        'No Maxlength specified so dont need to worry about default

                    Case JSField.enumFillTypes.ftPureRandom
                        'No Randommaxlength specified so check maxlength
                        If objFld.RandomMaxLength > objFld.MaxLength Then
                            ' For example, a RandomMaxLength of 30 against a MaxLength of 25 is
                            ' reported.
                            bolConflictsFound = True
                            AddReportLine(Me.rtbReport, "OV100 - ", Color.Red, False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & tbl.TableName & "." & fld.FieldName & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "is a String field defined as having a maximum length of ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & CType(fld, JSField_String).MaxLength & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "and is generated using ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'Pure Random'.  ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "The generated data could be longer than the definition resulting in string truncation." & vbCrLf & vbCrLf, False, False, False, 8)
                        End If

                    Case JSField.enumFillTypes.ftWeightedRandom

                        'Check to see if at least one item in the table has a string length greater than the max for this field (if there are any items in the table that is
                        Dim strArr() As String
                        Dim dblArr() As Double
                        Dim i As Integer

                        ' The loop takes its bounds from dblArr but reads strArr, so the two lists
                        ' are expected to line up index for index. Nothing is checked when
                        ' GetStringList returns False.
                        If objFld.GetStringList(dblArr, strArr) Then
                            For i = LBound(dblArr) To UBound(dblArr)
                                If Len(strArr(i)) > objFld.MaxLength Then
                                    bolConflictsFound = True
                                    AddReportLineProcessTags(Me.rtbReport, "<c=255,0,0>OV100 - </c>" & _
                                    "<b>'" & tbl.TableName & "." & fld.FieldName & "'</b> " & _
                                    "is a String field defined as having a maximum length of " & _
                                    "<b>'" & CType(fld, JSField_String).MaxLength & "'</b> " & _
                                    "and is generated using <b>'Weighted Random'.</b>  " & _
                                    "The generated data could be longer than the definition resulting in string truncation." & _
                                    vbCrLf & vbCrLf)
                                    ' One OV100 per field is enough, even if several list entries
                                    ' are too long.
                                    Exit For
                                End If
                            Next
                        End If

                End Select
                'And discard it out of memory
                objFld = Nothing
            End If

            ' Check generated fields to see if they are defined with a SQL statement. 
            ' If they are, do you have a statement?
            If fld.GenType = JSField.enumFillTypes.ftFromSQL Then
                If fld.SQLGenQuery Is Nothing Or fld.SQLGenQuery = "" Then
                    bolConflictsFound = True
                    AddReportLineProcessTags(Me.rtbReport, "<c=255,0,0>INC100 - </c>" & _
                    "'<b>" & tbl.TableName & "." & fld.FieldName & "</b>' is defined " & _
                    "as being populated by a SQL Statement but the SQL statement has " & _
                    "not been specified." & vbCrLf & vbCrLf)
                End If
            End If

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    Private Sub CheckParameter(ByVal prm As JSParameter, ByVal proc As JSStoredProcedure)
        Try

            If TypeName(prm) = "JSParameter_String" Then

                'Check string params to be sure generated values match their MaxLength property
                Dim objParam As JSParameter_String
                objParam = CType(prm, JSParameter_String)

                Select Case prm.GenType
                    Case JSParameter.enumFillTypes.ftDefault
                        'No Maxlength specified so dont need to worry about default

                    Case JSParameter.enumFillTypes.ftFieldSelect
                        'We need to check the FieldSelectValue data source against the MaxLength specified 
                        'Check maxlength of field supplying selection from database then check maxlength of field generating data
                        Dim objSupplyField As JSField_String = CType(m_JSDB.Tables.ItemByName(TableOf(prm.FieldSelectValue)).Fields.ItemByName(FieldOf(prm.FieldSelectValue)), JSField_String)

                        ' For parameters too, the field select must name a JSField_String column
                        ' in a profile table. Otherwise the CType throws and the rest of this
                        ' parameter's checks are skipped.
                        If objSupplyField.MaxLength > objParam.MaxLength Then
                            bolConflictsFound = True
                            AddReportLine(Me.rtbReport, "OV100 - ", Color.Red, False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & proc.ProcName & "." & prm.ParameterName & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "is a String parameter defined as having a maximum length of ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & CType(prm, JSParameter_String).MaxLength & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "and is generated using ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'Field Select'.  ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "The generated data could be longer than the definition resulting in string truncation." & vbCrLf & vbCrLf, False, False, False, 8)
                        End If

                    Case JSParameter.enumFillTypes.ftFormatted
                        'No Maxlength specified so dont need to worry about default


                    Case JSParameter.enumFillTypes.ftPureRandom
                        'No Randommaxlength specified so check maxlength
                        If objParam.RandomMaxLength > objParam.MaxLength Then
                            bolConflictsFound = True
                            AddReportLine(Me.rtbReport, "OV100 - ", Color.Red, False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & proc.ProcName & "." & prm.ParameterName & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "is a String field defined as having a maximum length of ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & CType(prm, JSParameter_String).MaxLength & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "and is generated using ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'Pure Random'.  ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "The generated data could be longer than the definition resulting in string truncation." & vbCrLf & vbCrLf, False, False, False, 8)
                        End If

                    Case JSParameter.enumFillTypes.ftWeightedRandom
                        'Check to see if at least one item in the table has a string length greater than the max for this field (if there are any items in the table that is
                        Dim strArr() As String
                        Dim dblArr() As Double
                        Dim i As Integer

                        If objParam.GetStringList(dblArr, strArr) Then
                            For i = LBound(dblArr) To UBound(dblArr)
                                ' The bounds come from dblArr, as in CheckField. Only the first
                                ' too-long entry is reported.
                                If Len(strArr(i)) > objParam.MaxLength Then
                                    bolConflictsFound = True
                                    AddReportLineProcessTags(Me.rtbReport, "<c=255,0,0>OV100 - </c>" & _
                                    "<b>'" & proc.ProcName & "." & prm.ParameterName & "'</b> " & _
                                    "is a String parameter defined as having a maximum length of " & _
                                    "<b>'" & CType(prm, JSParameter_String).MaxLength & "'</b> " & _
                                    "and is generated using <b>'Weighted Random'.</b>  " & _
                                    "The generated data could be longer than the definition resulting in string truncation." & _
                                    vbCrLf & vbCrLf)
                                    Exit For
                                End If
                            Next

                        End If

                End Select

                'And discard it out of memory
                objParam = Nothing
            End If

            ' Check generated fields to see if they are defined with a SQL statement. 
            ' If they are, do you have a statement?
            If prm.GenType = JSParameter.enumFillTypes.ftFromSQL Then
                If prm.SQLGenQuery Is Nothing Or prm.SQLGenQuery = "" Then
                    bolConflictsFound = True
                    AddReportLineProcessTags(Me.rtbReport, "<c=255,0,0>INC100 - </c>" & _
                    "'<b>" & proc.ProcName & "." & prm.ParameterName & "</b>' is defined " & _
                    "as being populated by a SQL Statement but the SQL statement has " & _
                    "not been specified." & vbCrLf & vbCrLf)
                End If
            End If

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The table order in GetTableGenOrder is scanned, and whichever of the two names appears first
    ''' decides the result. For example, with the order {Orders, Customers}, Orders.CustId with a
    ''' foreign key to Customers reaches Orders first, so FK100 is reported. A foreign key table
    ''' missing from the order is reported too, as long as this table is listed. A self-reference
    ''' hits the first branch and is never reported. Name matching is case-insensitive.
    ''' </summary>
    Private Sub CheckTableOrder(ByVal tbl As JSTable)
        Try
            ' Load only calls this for generated tables. This guard keeps the method doing nothing
            ' for other tables.
            If tbl.Gen = False Then
                Exit Sub
            End If

            'Verify that all tables upon which this table is dependant (have FKs defined for) are all generated first in the order
            Dim fld As JSField
            For Each fld In tbl.Fields
                'If FK table is not null then it's a fk so proc
                If fld.ForeignKeyTable <> "" Then
                    'Next we need to iterate through the table generation order and track down whether the FK table is generated before this one
                    Dim tn As String
                    For Each tn In m_JSDB.GetTableGenOrder
                        'First we find the first occurance of either this table or the other table
                        If tn = fld.ForeignKeyTable Then
                            'This is fine.  We look for the FK table first before we look for "Me"
                            Exit For
                        ElseIf tn = tbl.TableName Then
                            bolConflictsFound = True
                            AddReportLine(Me.rtbReport, "FK100 - ", Color.Red, False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & tbl.TableName & "." & fld.FieldName & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "is dependent on ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & fld.ForeignKeyTable & "." & fld.ForeignKeyField & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "through a foreign key but ", False, False, False, 8)
                            AddReportLine(Me.rtbReport, "'" & tbl.TableName & "' ", True, False, False, 8)
                            AddReportLine(Me.rtbReport, "will be generated first." & vbCrLf & vbCrLf, False, False, False, 8)
                            Exit For
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Me.Close()

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    Private Sub frmConflictReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            'Check for minimum FORE SIZING!
            If Me.Width < 450 Then
                ' Setting Width raises Resize again. By then Width is at least 450, so this does
                ' not repeat.
                Me.Width = 450
            End If

            With Me.Label1
                .Left = 10
                ' The label and both report boxes keep a 10 pixel margin on each side. With the
                ' designer client size of 492 by 413, each is 472 wide.
                .Width = Me.ClientSize.Width - 20
            End With
            With Me.rtbReport
                .Left = 10
                .Width = Me.ClientSize.Width - 20
                ' This leaves 120 pixels for the label above and the buttons below. At a height of
                ' 413 the report is 293 tall, ending at 345 from its top of 52.
                .Height = Me.ClientSize.Height - 120
            End With
            ' This copy has the same size and place as rtbReport. It was added to Controls after
            ' rtbReport, so it sits behind it and is used only for printing.
            With Me.rtbReportPrint
                .Left = 10
                .Width = Me.ClientSize.Width - 20
                .Height = Me.ClientSize.Height - 120
            End With
            With Me.btnOk
                .Top = Me.ClientSize.Height - 40
                ' The two buttons are centred as a pair, 20 pixels apart. For a width of 492, Ok
                ' sits at 246 - 154 = 92 and Print at 256.
                .Left = CInt(Me.ClientSize.Width / 2 - (Me.btnOk.Width + 10))
            End With
            With Me.btnPrint
                .Top = Me.ClientSize.Height - 40
                .Left = CInt(Me.ClientSize.Width / 2 + 10)
            End With

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            'We need to do this because the "PrintableRTB" has a number of specific properties
            'that allow us to print pages.  By keeping a "printable" version that has never
            'been scrolled by the user we can better print the info from the screen instead
            'of having people try and manage not putting the wrong page on top when they
            'try and scroll up in a long entry.  This also prevents them from having to
            '"print to page" and gives them a nice easy print button.
            Me.rtbReportPrint.Rtf = Me.rtbReport.Rtf

            Dim printDoc As New System.Drawing.Printing.PrintDocument()
            AddHandler printDoc.BeginPrint, AddressOf printDoc_BeginPrint
            AddHandler printDoc.PrintPage, AddressOf printDoc_PrintPage
            AddHandler printDoc.EndPrint, AddressOf printDoc_EndPrint

            ' This prints straight to the default printer, with no print dialog.
            printDoc.Print()

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    'We need to mark where we have printed up to on each page
    Private m_nFirstCharOnPage As Integer
    Private Sub printDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Try
            ' Each print job starts again from the first character. Otherwise a second print would
            ' resume where the last one stopped.
            m_nFirstCharOnPage = 0

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub
    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            ' Print as much text as can fit on a page. The return value is the index
            ' of the first character on the next page.
            m_nFirstCharOnPage = Me.rtbReportPrint.FormatRange(False, e, m_nFirstCharOnPage, Me.rtbReportPrint.TextLength)

            ' Check if there are more pages to print
            If (m_nFirstCharOnPage < Me.rtbReportPrint.TextLength) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub
    Private Sub printDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Try
            ' Clean up cached information.
            Me.rtbReportPrint.FormatRangeDone()

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim f As New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_ConflictReport)
            f.ShowDialog()

        Catch ex As Exception
            Dim objErr As New JumpStart.TFError(False)
            objErr.HandleError(ex)

        End Try
    End Sub
End Class
