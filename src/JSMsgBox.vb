' Holds three WinForms helpers: JSUIControl applies a fixed colour and background-image scheme to
' a form's controls and selects combo items by text, JSSupportDB keeps one shared SqlConnection to
' the support database and builds SQL text for schema metadata queries, and JSMessageBox is a
' reusable modal dialog. JSSupportDB's shared connection is opened once by its shared constructor
' and can be reopened with RetryOpen; IsOpen reports the last attempt. The query builders only
' return strings, which callers run elsewhere, and the two Test functions open their own
' short-lived connections instead. Option Strict Off allows the implicit Control-to-subclass
' assignments used in ColorControls.
Option Strict Off

Imports System.Windows.Forms

Public NotInheritable Class JSUIControl
    ''' <summary>
    ''' Compares each item's ToString to strVal and selects the first match only, then stops; items
    ''' "A","B","B" with strVal "B" select index 1. When nothing matches, SelectedIndex is left as
    ''' it was.
    ''' </summary>
    Public Shared Sub SetComboText(ByVal cbo As ComboBox, ByVal strVal As String)
        Try
            Dim i As Int32
            For i = 0 To cbo.Items.Count - 1
                If cbo.Items(i).ToString = strVal Then
                    cbo.SelectedIndex = i
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Any error, such as a Nothing combo, is reported through TFError and does not reach
            ' the caller.
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try

    End Sub

    Public Shared Sub ColorScreen(ByVal frmForm As Form)

        Try
            With frmForm
                ' Only the form's top-level collection is passed; ColorControls recurses into
                ' nested containers itself.
                ColorControls(.Controls)
            End With
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Walks the collection depth-first, colouring each control's children before the control
    ''' itself. Dispatch uses TypeName, which gives the exact runtime class name, so a subclass of
    ''' TextBox or Button with another class name matches no case and is left unchanged; that is why
    ''' the program's own controls are listed under their own names. Each recursive call has its own
    ''' Try, so an error inside a nested container is reported there and the outer loop carries on
    ''' with the next sibling.
    ''' </summary>
    Public Shared Sub ColorControls(ByVal frmCnt As Control.ControlCollection)

        Dim ctl As Control
        Try
            For Each ctl In frmCnt
                If ctl.Controls.Count > 0 Then
                    ColorControls(ctl.Controls)
                End If
                Select Case TypeName(ctl)
                    Case "TextBox"
                        Dim txt As TextBox
                        ' The implicit narrowing cast compiles because of Option Strict Off, and
                        ' succeeds because TypeName has just matched.
                        txt = ctl
                        ' Read-only boxes keep the white background but get grey text, so they
                        ' look different from editable ones.
                        If txt.ReadOnly Then
                            txt.BackColor = Color.White
                            txt.ForeColor = Color.DimGray
                        Else
                            txt.BackColor = Color.White
                            txt.ForeColor = Color.Black
                        End If
                        txt = Nothing
                    Case "GroupBox"
                        Dim grp As GroupBox
                        grp = ctl
                        ' Only a GroupBox named grpStatus gets the dark image; every other group
                        ' box gets the light one. Image.FromFile throws when the file is not in
                        ' the startup folder, which ends the loop for the rest of this collection.
                        If ctl.Name = "grpStatus" Then
                            grp.BackgroundImage = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Dark_Blue_Sandpaper.jpg"))
                        Else
                            grp.BackgroundImage = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Light_Blue_Sandpaper.jpg"))
                        End If
                        grp.ForeColor = Color.Black
                        grp = Nothing
                    Case "Button"
                        Dim btn As Button
                        btn = ctl
                        btn.BackColor = Color.SlateGray
                        btn.ForeColor = Color.White
                        ' Builds a bold font from the control's current font, keeping its family
                        ' and size.
                        btn.Font = New Font(ctl.Font, FontStyle.Bold)
                        btn = Nothing

                    Case "ComboBox"
                        Dim cbo As ComboBox
                        cbo = ctl
                        cbo.BackColor = Color.White
                        cbo.ForeColor = Color.Black
                        cbo = Nothing

                    Case "RadioButton"
                        Dim rbt As RadioButton
                        rbt = ctl
                        ' Radio buttons drawn as push buttons take the Button colours; ordinary
                        ' ones get a transparent background so the container's image shows
                        ' through.
                        If rbt.Appearance = Appearance.Button Then
                            rbt.BackColor = Color.SlateGray
                            rbt.ForeColor = Color.White
                        Else
                            rbt.BackColor = Color.Transparent
                            rbt.ForeColor = Color.Black
                        End If
                        rbt = Nothing

                    Case "Label"
                        Dim lbl As Label
                        lbl = ctl
                        lbl.BackColor = Color.Transparent
                        lbl.ForeColor = Color.Black
                        lbl = Nothing

                    Case "TreeView"
                        Dim Tv As TreeView
                        Tv = ctl
                        Tv.BackColor = Color.White
                        Tv.ForeColor = Color.Black
                        Tv = Nothing

                    Case "CheckBox"
                        Dim chk As CheckBox
                        chk = ctl
                        chk.BackColor = Color.Transparent
                        chk.ForeColor = Color.Black
                        chk = Nothing

                    Case "JSGrid"
                        Dim grd As JSGrid
                        grd = ctl
                        ' Only the caption colour is set on JSGrid; its other colours stay as they
                        ' are.
                        grd.CaptionBackColor = Color.SlateGray
                        grd = Nothing

                    Case "JSFormatStringRTB"
                        Dim frs As JSFormatStringRTB
                        frs = ctl
                        frs = Nothing

                    Case "ListBox"
                        Dim lst As ListBox
                        lst = ctl
                        lst.BackColor = Color.White
                        lst.ForeColor = Color.Black
                        lst = Nothing

                    Case "RichTextBox"
                        Dim rtb As RichTextBox
                        rtb = ctl
                        rtb.BackColor = Color.White
                        rtb.ForeColor = Color.Black
                        rtb = Nothing

                    Case "DateTimePicker"
                        Dim dtp As DateTimePicker
                        dtp = ctl
                        ' Only the calendar title colour changes; the picker's text box is not
                        ' recoloured.
                        dtp.CalendarTitleBackColor = Color.SlateGray
                        dtp = Nothing
                    Case "TabPage"
                        Dim tbp As TabPage
                        tbp = ctl
                        tbp.BackColor = Color.SlateGray
                        tbp.BackgroundImage = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Light_Blue_Sandpaper.jpg"))
                        tbp = Nothing
                    Case "TabControl"
                        Dim tbc As TabControl
                        tbc = ctl
                        tbc.BackColor = Color.SlateGray
                        tbc.BackgroundImage = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Light_Blue_Sandpaper.jpg"))
                        tbc = Nothing
                    Case "PictureBox"
                        Dim pic As PictureBox
                        pic = ctl
                        pic.BackColor = Color.SlateGray
                        pic.BackgroundImage = System.Drawing.Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Light_Blue_Sandpaper.jpg"))
                        pic = Nothing
                End Select
            Next
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try

    End Sub

End Class

Public NotInheritable Class JSSupportDB
    ''' <summary>
    ''' One connection shared by the whole process and handed out by SuppConn. Only the shared
    ''' constructor and RetryOpen set m_bolOpen, so closing the connection elsewhere does not change
    ''' IsOpen.
    ''' </summary>
    Private Shared m_objSuppConn As New System.Data.SqlClient.SqlConnection
    Private Shared m_bolOpen As Boolean = False
    Public Shared ReadOnly Property IsOpen() As Boolean
        Get
            Return m_bolOpen
        End Get
    End Property

    ''' <summary>
    ''' Runs once, before the first use of any shared member, and reads SupportConnStr at that
    ''' moment. A failure leaves IsOpen False and is reported through TFError(True), while the other
    ''' handlers in this file pass False.
    ''' </summary>
    Shared Sub New()
        Try
            m_objSuppConn.ConnectionString = JumpStart.JSSettings.SupportConnStr
            m_objSuppConn.Open()
            m_bolOpen = True
        Catch ex As Exception
            m_bolOpen = False
            Dim tfe As New TFError(True)
            tfe.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Close is called only when the flag says the connection is open. SqlConnection throws when
    ''' Open is called on an open connection or when ConnectionString is changed while it is open.
    ''' The setting is read again, so a changed support connection string takes effect here.
    ''' </summary>
    Public Shared Sub RetryOpen()
        Try
            If m_bolOpen Then
                m_objSuppConn.Close()
            End If
            m_objSuppConn.ConnectionString = JumpStart.JSSettings.SupportConnStr
            m_objSuppConn.Open()
            m_bolOpen = True
        Catch ex As Exception
            m_bolOpen = False
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Sub

    Public Shared ReadOnly Property SuppConn() As System.Data.SqlClient.SqlConnection
        Get
            ' Returns the shared instance itself, so closing or disposing it affects every caller.
            Return m_objSuppConn
        End Get
    End Property


    ''' <summary>
    ''' Lists base tables except dtproperties, with the name given as schema.table, for example
    ''' dbo.Orders, ordered by schema and then name. strQuery starts as Nothing, and VB string
    ''' concatenation treats Nothing as an empty string.
    ''' </summary>
    Public Shared Function GetTablesQuery() As String
        Try
            Dim strQuery As String
            strQuery += "Select TABLE_CATALOG as DatabaseName, "
            strQuery += vbTab & "TABLE_SCHEMA + '.' + TABLE_NAME as TableName "
            strQuery += " from information_schema.tables "
            strQuery += "Where Table_type = 'BASE TABLE' "
            strQuery += " AND  Table_Name <> 'dtproperties' "
            strQuery += "Order by TABLE_SCHEMA, Table_Name "
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function
    ''' <summary>
    ''' Procedure names are also aliased TableName, so the result has the same column names as
    ''' GetTablesQuery. When FilterDTProcs is set, names beginning with dt are excluded.
    ''' </summary>
    Public Shared Function GetStoredProcsQuery() As String
        Try
            Dim strQuery As String
            strQuery += "Select SPECIFIC_CATALOG  as DatabaseName, "
            strQuery += "SPECIFIC_SCHEMA + '.' + SPECIFIC_NAME as TableName "
            strQuery += "From Information_Schema.Routines "
            strQuery += "Where Routine_Type = 'PROCEDURE' "
            If JSSettings.FilterDTProcs Then
                strQuery += "AND SPECIFIC_NAME Not Like 'dt%' "
            End If
            strQuery += "Order by TableName "
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function
    Public Shared Function GetUniqueKeyQuery() As String
        Try
            Dim strQuery As String
            strQuery += "Select Constraint_Name, TABLE_SCHEMA + '.' + Table_Name Table_Name, Column_Name "
            strQuery += "From information_schema.Key_column_usage "
            strQuery += "Where TABLE_NAME <> 'dtproperties' "
            ' Constraints that appear in REFERENTIAL_CONSTRAINTS are foreign keys, so the rows
            ' left belong to primary and unique keys. There is one row per key column, ordered by
            ' Ordinal_Position so that multi-column keys come out in key order.
            strQuery += "And Constraint_Name Not in (Select Constraint_Name From Information_Schema.REFERENTIAL_CONSTRAINTS) "
            strQuery += "Order by TABLE_NAME, Constraint_Name, Ordinal_Position"
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Expects schema.table; "dbo.Orders" gives schema dbo and table Orders, and any part after a
    ''' second dot is ignored. A name with no dot makes index (1) fail, the error goes to TFError,
    ''' and the function returns Nothing.
    ''' </summary>
    Public Shared Function GetColumnsQuery(ByVal strTableName As String) As String
        Try
            Dim strQuery As String
            Dim strSchema As String = Split(strTableName, ".")(0)
            Dim strTable As String = Split(strTableName, ".")(1)
            strQuery += "Select "
            strQuery += vbTab & "TABLE_CATALOG as DatabaseName, "
            strQuery += vbTab & "TABLE_SCHEMA + '.' + TABLE_NAME as TableName, "
            strQuery += vbTab & "COLUMN_NAME as ColName, "
            strQuery += vbTab & "ORDINAL_POSITION as Ord, "
            strQuery += vbTab & "DATA_TYPE as Type, "
            strQuery += vbTab & "CHARACTER_MAXIMUM_LENGTH as Length, "
            strQuery += vbTab & "NUMERIC_PRECISION  as [Precision], "
            strQuery += vbTab & "NUMERIC_SCALE as Scale, "
            strQuery += vbTab & "IS_NULLABLE as Nullable, "
            ' The SQL Server columnproperty function with IsIdentity yields 1 for an identity
            ' column and 0 otherwise.
            strQuery += vbTab & "columnproperty(object_id(TABLE_SCHEMA + '.' + TABLE_NAME), COLUMN_NAME,'IsIdentity') as Idty, "
            strQuery += vbTab & "COLUMN_DEFAULT as Def "
            strQuery += "From information_schema.columns "
            If Len(strTableName) > 0 Then
                ' Single quotes are doubled so a quote in a name stays inside the literal; O'Brien
                ' becomes O''Brien.
                strQuery += "Where TABLE_SCHEMA='" & Replace(strSchema, "'", "''") & "' AND TABLE_NAME = '" & Replace(strTable, "'", "''") & "' "
            End If
            strQuery += "Order by ORDINAL_POSITION "
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function
    ''' <summary>
    ''' Splits strProcedureName the same way as GetColumnsQuery and keeps only parameters with mode
    ''' IN or INOUT, ordered by their position in the procedure.
    ''' </summary>
    Public Shared Function GetParametersQuery(ByVal strProcedureName As String) As String
        Try
            Dim strQuery As String
            Dim strSchema As String = Split(strProcedureName, ".")(0)
            Dim strProc As String = Split(strProcedureName, ".")(1)
            strQuery += "Select "
            strQuery += vbTab & "SPECIFIC_CATALOG as DatabaseName, "
            strQuery += vbTab & "SPECIFIC_SCHEMA + '.' + SPECIFIC_NAME as ProcedureName, "
            strQuery += vbTab & "PARAMETER_NAME as ParamName, "
            strQuery += vbTab & "ORDINAL_POSITION as Ord, "
            strQuery += vbTab & "DATA_TYPE as Type, "
            strQuery += vbTab & "CHARACTER_MAXIMUM_LENGTH as Length, "
            strQuery += vbTab & "NUMERIC_PRECISION  as [Precision], "
            strQuery += vbTab & "NUMERIC_SCALE as Scale "
            strQuery += "From Information_Schema.Parameters "
            strQuery += "Where Parameter_Mode in ('IN','INOUT') "
            If Len(strProcedureName) > 0 Then
                strQuery += vbTab & "And Specific_Name = '" & Replace(strProc, "'", "''") & "' "
                strQuery += vbTab & "And SPECIFIC_SCHEMA = '" & Replace(strSchema, "'", "''") & "' "
            End If
            strQuery += "Order by SPECIFIC_SCHEMA, specific_name, Ord "
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function
    Public Shared Function GetDescriptionQuery(ByVal strTabName As String) As String
        Try
            Dim strQuery As String
            Dim strSchema As String = Split(strTabName, ".")(0)
            Dim strTable As String = Split(strTabName, ".")(1)
            ' fn_listextendedproperty with default as the column argument returns the
            ' MS_Description property of every column of the one table, with the schema passed at
            ' the 'user' level.
            strQuery += "Select * From ::fn_listextendedproperty ('MS_Description', 'user', '" & Replace(strSchema, "'", "''") & "', 'table', '" & Replace(strTable, "'", "''") & "', 'column', default)"
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function
    Public Shared Function GetForeignKeyQuery() As String
        Try
            Dim strQuery As String
            ' Uses the sysobjects, sysforeignkeys, syscolumns and sysusers views, matching key
            ' columns by colid and taking the schema from each table's owner uid. It returns one
            ' row per column pair; dbo.Orders.CustomerID referencing dbo.Customers.ID gives
            ' RefTable dbo.Customers, RefCol ID, FKTable dbo.Orders, FKCol CustomerID.
            strQuery = "SELECT" & vbTab & "RefUserLookup.name + '.' + ReferenceKeyTable.name AS RefTable, " _
                     & vbTab & "RefKeyColumns.name AS RefCol, " _
                     & vbTab & "FKUserLookup.name + '.' + ForeignKeyTable.name AS FKTable,  " _
                     & vbTab & "FKColumns.name AS FKCol " _
                     & " FROM sysobjects ForeignKeyTable " _
                     & " " & vbTab & "INNER JOIN sysforeignkeys ForeignKeys " _
                     & " " & vbTab & "ON ForeignKeyTable.id = ForeignKeys.fkeyid " _
                     & " " & vbTab & vbTab & "INNER JOIN sysobjects ReferenceKeyTable " _
                     & " " & vbTab & vbTab & "ON ForeignKeys.rkeyid = ReferenceKeyTable.id " _
                     & " " & vbTab & vbTab & vbTab & "INNER JOIN syscolumns FKColumns " _
                     & " " & vbTab & vbTab & vbTab & "ON ForeignKeys.fkey = FKColumns.colid AND ForeignKeyTable.id = FKColumns.id " _
                     & " " & vbTab & vbTab & vbTab & vbTab & "INNER JOIN syscolumns RefKeyColumns " _
                     & " " & vbTab & vbTab & vbTab & vbTab & "ON ReferenceKeyTable.id = RefKeyColumns.id AND ForeignKeys.rkey = RefKeyColumns.colid" _
                     & " " & vbTab & "Inner Join sysusers RefUserLookup" _
                     & " " & vbTab & "On ReferenceKeyTable.UID = RefUserLookup.uid" _
                     & " " & vbTab & vbTab & "Inner Join sysusers FKUserLookup" _
                     & " " & vbTab & vbTab & "On ForeignKeyTable.UID = FKUserLookup.uid" _
                     & "  Order by RefTable, RefCol, FKTable, FKCol "
            Return strQuery
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens its own connection rather than the shared one, so a candidate connection string can be
    ''' checked before it is saved; an empty strConnStr means the current setting. bolSilent
    ''' suppresses both dialogs but not the return value.
    ''' </summary>
    Public Shared Function TestSupportDatabaseStructure(ByVal bolSilent As Boolean, Optional ByVal strConnStr As String = "") As Boolean
        Try
            If strConnStr = "" Then
                strConnStr = JSSettings.SupportConnStr
            End If
            Dim strTest As String
            Dim cnSTest As New Data.SqlClient.SqlConnection
            cnSTest.ConnectionString = strConnStr
            ' The inner Try treats any failure to open or query as a missing database, and Finally
            ' closes the connection on every return path. The outer Catch covers the steps before
            ' it, such as assigning a malformed connection string.
            Try
                cnSTest.Open()
                Dim dtbTest As New DataTable
                Dim daTest As New Data.SqlClient.SqlDataAdapter(GetTablesQuery, cnSTest)
                daTest.Fill(dtbTest)
                Dim i As Int32
                For i = 0 To dtbTest.Rows.Count - 1
                    ' Builds one pipe-joined string, for example "dbo.CityNames|dbo.ZipCodes|",
                    ' which is then searched.
                    strTest += dtbTest.Rows(i)("TableName").ToString + "|"
                Next
                ' InStr is 1-based and returns 0 when the text is absent, so <= 0 means missing,
                ' and any missing name gives False. A match anywhere counts, so a table whose name
                ' contains one of these words also passes.
                If (InStr(strTest, "CityNames") <= 0) Or _
                    (InStr(strTest, "FirstNames") <= 0) Or _
                    (InStr(strTest, "LastNames") <= 0) Or _
                    (InStr(strTest, "RoadTypes") <= 0) Or _
                    (InStr(strTest, "StateNames") <= 0) Or _
                    (InStr(strTest, "StreetNames") <= 0) Or _
                    (InStr(strTest, "UniversityNames") <= 0) Or _
                    (InStr(strTest, "Domain") <= 0) Or _
                    (InStr(strTest, "ZipCodes") <= 0) Then
                    If Not bolSilent Then
                        Dim myJSMessageBox As New JSMessageBox
                        myJSMessageBox.ShowDialog("This database exists but is not populated with JumpStart support information.  Run the build process to populate this database with support tables.  ", "Support DB Not Initialized", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)

                    End If
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                If Not bolSilent Then
                    Dim myJSMessageBox As New JSMessageBox
                    myJSMessageBox.ShowDialog("There was an error opening the support Database.  If this database does not exist, then you will not be able to generate certain types of data.", "Support DB Not Found", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                End If
                Return False
            Finally
                cnSTest.Close()
            End Try
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses the ZipCodes row count as the contents check and returns True only when it is not zero.
    ''' When ZipCodes does not exist, the query throws and the inner Catch shows the not-found
    ''' message and returns False.
    ''' </summary>
    Public Shared Function TestSupportDatabaseContents(ByVal bolSilent As Boolean, Optional ByVal strConnStr As String = "") As Boolean
        Try
            If strConnStr = "" Then
                strConnStr = JSSettings.SupportConnStr
            End If
            Dim cnSTest As New Data.SqlClient.SqlConnection
            cnSTest.ConnectionString = strConnStr
            Try
                cnSTest.Open()
                Dim dtbTest As New DataTable
                Dim daTest As New Data.SqlClient.SqlDataAdapter("Select Count(*) From ZipCodes", cnSTest)
                daTest.Fill(dtbTest)
                ' The count is compared as text, so only "0" counts as empty.
                If dtbTest.Rows(0).Item(0).ToString = "0" Then
                    If Not bolSilent Then
                        Dim myJSMessageBox As New JSMessageBox
                        myJSMessageBox.ShowDialog("This database exists but is not populated with JumpStart support information.  Run the build process to populate this database with support tables.  ", "Support DB Not Initialized", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                    End If
                End If
                Return dtbTest.Rows(0).Item(0).ToString <> "0"
            Catch ex As Exception
                If Not bolSilent Then
                    Dim myJSMessageBox As New JSMessageBox
                    myJSMessageBox.ShowDialog("There was an error opening the support Database.  If this database does not exist, then you will not be able to generate certain types of data.", "Support DB Not Found", JSMessageBox.JSMBButtonCombos.Ok, JSMessageBox.JSMBIcons.None)
                End If
                Return False
            Finally
                cnSTest.Close()
            End Try
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
            Return False
        End Try
    End Function

End Class

''' <summary>
''' The program's message dialog. One instance may be shown again with other text. It applies no
''' colour scheme that could fail, since TFError reports errors through it.
''' </summary>
Public Class JSMessageBox
    Inherits System.Windows.Forms.Form

    Public Enum JSMBButtonCombos
        Ok
        OkCancel
        YesNo
        YesNoCancel
    End Enum
    Public Enum JSMBIcons
        None
        Information
        Question
        Exclamation
    End Enum
    Public Enum JSMBReturns
        jsmbOk
        jsmbCancel
        jsmbYes
        jsmbNo
        jsmbAbort
    End Enum

    Private m_lblText As New Label
    Private m_picIcon As New PictureBox
    Private m_pnlButtons As New FlowLayoutPanel
    ''' <summary>
    ''' Holds the answer returned by ShowDialog. It is preset to each combo's default before the
    ''' form is shown, so closing the box without a button returns that default.
    ''' </summary>
    Private m_enumReturn As JSMBReturns

    ''' <summary>
    ''' Builds the layout once for the life of the instance; GrowAndShrink lets the form resize to
    ''' its contents on each showing. The label's x of 56 leaves a 12-pixel gap after the 32-pixel
    ''' icon at x 12.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        m_picIcon.SetBounds(12, 12, 32, 32)
        m_lblText.Location = New Point(56, 12)
        m_pnlButtons.AutoSize = True
        m_pnlButtons.FlowDirection = FlowDirection.RightToLeft
        Me.Controls.AddRange(New Control() {m_picIcon, m_lblText, m_pnlButtons})
    End Sub

    Public Overloads Function ShowDialog(ByVal strText As String, ByVal strCaption As String, ByVal enumButtons As JSMBButtonCombos, ByVal enumIcon As JSMBIcons) As JSMBReturns
        Me.Text = strCaption
        m_lblText.Text = strText
        ' Sized to the text wrapped at 480 pixels: Mono does not wrap an AutoSize label.
        m_lblText.Size = TextRenderer.MeasureText(strText, m_lblText.Font, New Size(480, 0), TextFormatFlags.WordBreak)
        Select Case enumIcon
            Case JSMBIcons.Information : m_picIcon.Image = SystemIcons.Information.ToBitmap
            Case JSMBIcons.Question : m_picIcon.Image = SystemIcons.Question.ToBitmap
            Case JSMBIcons.Exclamation : m_picIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case Else : m_picIcon.Image = Nothing
        End Select
        ' Buttons and accept/cancel bindings from an earlier showing are removed so a reused box
        ' does not gather extra buttons.
        m_pnlButtons.Controls.Clear()
        Me.AcceptButton = Nothing
        Me.CancelButton = Nothing
        ' Closing the box answers Cancel where there is one; a Yes/No box can only be answered.
        Me.ControlBox = (enumButtons <> JSMBButtonCombos.YesNo)
        ' The panel flows right to left, so the first button added sits on the right; YesNoCancel
        ' shows Yes, No, Cancel from left to right.
        Select Case enumButtons
            Case JSMBButtonCombos.Ok
                m_enumReturn = JSMBReturns.jsmbOk
                ' With only Ok, Ok is also the cancel button, so Esc answers Ok.
                Me.CancelButton = AddButton("&Ok", JSMBReturns.jsmbOk)
            Case JSMBButtonCombos.OkCancel
                m_enumReturn = JSMBReturns.jsmbCancel
                Me.CancelButton = AddButton("&Cancel", JSMBReturns.jsmbCancel)
                AddButton("&Ok", JSMBReturns.jsmbOk)
            Case JSMBButtonCombos.YesNo
                m_enumReturn = JSMBReturns.jsmbNo
                AddButton("&No", JSMBReturns.jsmbNo)
                AddButton("&Yes", JSMBReturns.jsmbYes)
            Case Else
                m_enumReturn = JSMBReturns.jsmbCancel
                Me.CancelButton = AddButton("&Cancel", JSMBReturns.jsmbCancel)
                AddButton("&No", JSMBReturns.jsmbNo)
                AddButton("&Yes", JSMBReturns.jsmbYes)
        End Select
        ' Places the buttons 24 pixels below the taller of the label and the 32-pixel icon; a
        ' 45-pixel label gives y 69, and a 15-pixel label gives 56.
        m_pnlButtons.Location = New Point(56, Math.Max(m_lblText.Height, 32) + 24)
        ' Calls the base parameterless ShowDialog, which blocks until DialogResult is set or the
        ' form is closed.
        Me.ShowDialog()
        Return m_enumReturn
    End Function

    ''' <summary>
    ''' Tags each button with its answer so that one shared click handler can read it back.
    ''' </summary>
    Private Function AddButton(ByVal strText As String, ByVal enumReturn As JSMBReturns) As Button
        Dim btn As New Button
        btn.Text = strText
        btn.Tag = enumReturn
        AddHandler btn.Click, AddressOf Button_Click
        m_pnlButtons.Controls.Add(btn)
        Return btn
    End Function

    ''' <summary>
    ''' Every button sets DialogResult.OK to end the modal loop, so callers must read the returned
    ''' JSMBReturns rather than the form's DialogResult.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        m_enumReturn = CType(CType(sender, Button).Tag, JSMBReturns)
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
