''' <summary>
''' Shows the help for the screen it was opened from. The texts of all pages are kept in HelpText,
''' in one place, so other help can be built from the same texts.
''' </summary>
Public Class frmPopupHelp
    Inherits JSMasterWindow

    ''' <summary>
    ''' Each member picks one page. HelpText has one Case per member, so a new page needs both a
    ''' member here and a matching Case there, or HelpText adds no lines for it.
    ''' </summary>
    Public Enum ENUMHelpPages
        enumHP_FormattedStringField
        enumHP_ConfigurationScreen
        enumHP_ConflictReport
        enumHP_DiscrepancyReport
    End Enum

    ''' <summary>
    ''' Set only by the constructor that takes a page. The parameterless constructor leaves it at 0,
    ''' which is the first member, enumHP_FormattedStringField.
    ''' </summary>
    Private m_enumPage As ENUMHelpPages

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Public Sub New(ByVal enumPage As ENUMHelpPages)
        ' Me.New runs InitializeComponent first, so the form's controls exist before Load reads
        ' this page.
        Me.New()
        Try
            m_enumPage = enumPage
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The text of one help page, lines separated by vbCrLf. The first line is the page's heading.
    ''' </summary>
    Public Shared Function HelpText(ByVal enumPage As ENUMHelpPages) As String
        Dim sc As New TFStringCat
        Try
            ' A value with no Case adds nothing, so the page is built from no lines at all.
            Select Case enumPage
                Case ENUMHelpPages.enumHP_FormattedStringField
                    sc.Add("Formatted String Field")
                    ' These codes are the same ones frmGenSnapshot's m_strFormatNames expands in
                    ' the generation report. %% is listed here but is not in that table, so the
                    ' report leaves it as written.
                    sc.Add("The format string is copied as it is written, except that each % code is replaced by a generated value.  Right-click the field to insert a code or a pre-defined format.  Names and the other values drawn from the support database are written in the Name Generation Format chosen in the configuration.")
                    sc.Add("")
                    sc.Add("First Name:  Male  -  %FM,  Female  -  %FF,  Don't Care  -  %FN")
                    sc.Add("Middle Name:  Male  -  %MM,  Female  -  %MF,  Don't Care  -  %MN")
                    sc.Add("First Middle Pair:  Male  -  %BM,  Female  -  %BF,  Don't Care  -  %BN")
                    sc.Add("Last Name  -  %LN")
                    sc.Add("Street Name  -  %RD")
                    sc.Add("Street Type  -  %RT")
                    sc.Add("Street Type Abbr.  -  %SA")
                    sc.Add("City Name  -  %CY")
                    sc.Add("State Name  -  %ST")
                    sc.Add("State Code  -  %SC")
                    sc.Add("Zip Code  -  %ZP")
                    sc.Add("University Name  -  %UN")
                    sc.Add("Email Address  -  %EM")
                    sc.Add("Domain  -  %DM")
                    ' The parentheses belong to the code itself, and the report expansion keeps
                    ' them. For example, "%DG(-3,+6)" reads "[Digit](-3,+6)".
                    sc.Add("Digit  -  %DG(arguments)")
                    sc.Add("Field  -  %FD(field)")
                    sc.Add("Literal Percent  -  %%")
                    sc.Add("")
                    sc.Add("%DG(arguments) generates digits.  The arguments are separated by commas:")
                    sc.Add("    -n   Low Digit Range: the fewest digits (1 if not given)")
                    sc.Add("    +n   Number of Digits: the most digits (1 if not given)")
                    sc.Add("    >n   the smallest digit drawn (0 if not given); >1 draws no 0")
                    sc.Add("    <n   the largest digit drawn (9 if not given)")
                    sc.Add("    Z    Pad with 0")
                    sc.Add("    S    Pad with spaces")
                    ' Worked from the rules above: %DG(-2,+2,Z) always draws exactly two digits
                    ' and keeps a leading zero, so 7 is written "07". Without Z the same code
                    ' would drop the zero and write one character.
                    sc.Add("The number of digits is drawn between the - and + values.  Zeros before the first non-zero digit are dropped, written as 0 with Z and as spaces with S.  For example %DG(-4,+4,Z) gives four digits.")
                    sc.Add("")
                    sc.Add("%FD(field) inserts the value last generated for the named field of the same table, for example %FD(City).")
                    sc.Add("")
                    sc.Add("Pre Defined Formats:")
                    ' Traced through the %DG rules: the first %DG draws one digit from 1 to 9, and
                    ' the next one draws two zero-padded digits. Together they always give a
                    ' three-digit area code that never starts with 0.
                    sc.Add("    Phone Number  -  (%DG(-1,+1,>1)%DG(-2,+2,Z)) %DG(-3,+3,>1)-%DG(-4,+4,Z)")
                    sc.Add("    Social Security Number  -  %DG(-1,+1,>1)%DG(-2,+2,Z)-%DG(-2,+2,Z)-%DG(-4,+4,Z)")
                    sc.Add("    Address  -  %DG(-3,+6) %RD %RT")
                    sc.Add("    City, ST Zip  -  %CY, %SC %ZP")

                ' The entries follow the order of the settings on the configuration screen. The
                ' Expand %Codes entry describes the JSSettings.ExpandFormatsInReport flag that
                ' frmGenSnapshot.ExpandFormats checks.
                Case ENUMHelpPages.enumHP_ConfigurationScreen
                    sc.Add("Jump Start Configuration")
                    sc.Add("Profile Default Directory  -  This is the directory where profiles will be stored by default.  This can be changed for each file as needed when saving that file.  Press the button beside it to select a folder.")
                    sc.Add("MRU File List Length  -  This is how many files to keep in the Most Recently Used file list.")
                    sc.Add("Name Generation Format  -  How generated names are written: ALL CAPS, First Letter Cap, all lower case, or Mix it up (a style picked at random for each value).")
                    sc.Add("Force Insert String Write  -  This tells the generation routine the threshold for forcing a write to the database.  Its default is 500000.")
                    sc.Add("Duplicate Key Gen Bail Point  -  How many duplicate key records to generate before deciding to abort.")
                    sc.Add("Gen Update Frequency (Tables)  -  How often, in number of records, should Jump Start update the status window.")
                    sc.Add("Gen Update Frequency (SP Calls)  -  How often, in number of calls, should Jump Start update the status window.")
                    sc.Add("Filter out dt% procedures.  -  Filter out any stored procedures that start with 'dt'.")
                    sc.Add("Expand %Codes in Gen Report  -  Expand the % codes in the generation Report (i.e. %FN = [First Name]).")
                    sc.Add("")
                    sc.Add("Press Ok to save changes and exit, or Cancel to exit without saving changes.")

                Case ENUMHelpPages.enumHP_ConflictReport
                    sc.Add("Conflict Report")
                    sc.Add("This report details potential problems with this profile: field length checks and foreign key validation.  Each problem starts with its code:")
                    sc.Add("")
                    ' The FK codes compare the generation order of the tables with their foreign
                    ' keys and Field Select sources. The report opened by enumHP_ConflictReport
                    ' prints these codes at the start of each problem.
                    sc.Add("FK100  -  A field is dependent on a field of another table through a foreign key, but its own table will be generated first.")
                    sc.Add("FK101  -  A field is dependent on another field through a foreign key but uses a different field as its Field Select data source.")
                    sc.Add("FK102  -  A field is dependent on another field through a foreign key but does not use Field Select as its data source.")
                    sc.Add("OV100  -  A String field or parameter is generated using Field Select, Pure Random or Weighted Random, and the generated data could be longer than its maximum length, resulting in string truncation.")
                    sc.Add("INC100  -  A field or parameter is defined as being populated by a SQL Statement but the SQL statement has not been specified.")
                    sc.Add("CIRC101  -  While checking the database for circular references, Jump Start found a chain of tables, each dependent on the next via Foreign Key or via Field Select, that leads back to its start.  There may be more circular references.  To ensure that all have been dealt with, correct this reference and run the check again.")
                    sc.Add("")
                    ' In a VB string, doubled quotes stand for one quote mark, so the page shows
                    ' the message in quotes.
                    sc.Add("CIRC101 looks at every table; the other checks look only at the tables and procedures that are generated.  A profile without problems shows ""No Conflicts Detected"".")

                Case ENUMHelpPages.enumHP_DiscrepancyReport
                    sc.Add("Discrepancy Report")
                    sc.Add("When JumpStart detects discrepancies between the database and the loaded profile, it offers this report.")
                    sc.Add("")
                    sc.Add("New Database Items  -  Tables, fields, stored procedures and parameters that are new in the database; there is no definition in the profile.  A field or parameter that has been redefined is listed with the details of the change.")
                    sc.Add("Removed Database Items  -  Tables, fields, stored procedures and parameters that were in the profile but do not exist in the database anymore.")
                    sc.Add("")
                    sc.Add("Otherwise the report reads ""There are no significant discrepancies between the database and the profile.""")
            End Select
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
        ' Nothing is returned from inside the Try, so a page is always returned here, even after
        ' an error.
        Return sc.ToString(vbCrLf)
    End Function

    ''' <summary>
    ''' The heading is written larger and bold; the rest of the page follows as plain text.
    ''' </summary>
    Private Sub frmPopupHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strLines() As String
        Try
            rtbHelp.Text = ""
            ' With a limit of 2, Split cuts only at the first vbCrLf. For example, "A" & vbCrLf &
            ' "B" & vbCrLf & "C" gives {"A", "B" & vbCrLf & "C"}, so the body keeps its own line
            ' breaks.
            strLines = Split(HelpText(m_enumPage), vbCrLf, 2)
            ' The two vbCrLf leave one blank line between the heading and the body.
            JSRepSupp.AddReportLine(rtbHelp, strLines(0) & vbCrLf & vbCrLf, True, False, False, 12)
            ' A page with no line break splits into one part only. This check keeps strLines(1)
            ' from being read in that case.
            If UBound(strLines) > 0 Then JSRepSupp.AddReportLine(rtbHelp, strLines(1), False, False, False, 9)

            ' Start at the top
            rtbHelp.Select(0, 0)
            ' Appending leaves the caret at the end of the text, so without this scroll the box
            ' would open at the bottom of the page.
            rtbHelp.ScrollToCaret()
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing is the only action of this form, and the help page writes nothing back to its
        ' caller.
        Try
            Me.Close()
        Catch ex As Exception
            Dim tfe As New TFError(False)
            tfe.HandleError(ex)
        End Try
    End Sub
End Class
