Option Compare Text
Option Strict On
Option Explicit On 

Imports System.Drawing.Printing

Public Class frmDiscrepancyReport
    Inherits JSMasterWindow

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private m_JSDB As JSDatabase
    Private m_nFirstCharOnPage As Integer

    Public Sub New(ByVal objJSDB As JSDatabase)
        Me.New()

        Try
            'Save passed database
            m_JSDB = objJSDB
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try

    End Sub

    Private Sub frmDiscrepancyReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tbl As JSTable
        Dim fld As JSField
        Dim prc As JSStoredProcedure
        Dim prm As JSParameter
        Dim bolRepExists As Boolean

        Try

            'Clear
            rtbReport.Text = ""
            rtbReportPrint.Text = ""

            'Title
            JSRepSupp.AddReportLine(rtbReport, "Discrepancy Report" & vbCrLf, Color.Red, True, False, False, 12)

            'Profile Definition New
            bolRepExists = False
            For Each tbl In m_JSDB.Tables
                If tbl.LoadStatus <> enumLoadStatus.lsRead Then
                    bolRepExists = True
                Else
                    For Each fld In tbl.Fields
                        If fld.LoadStatus <> enumLoadStatus.lsRead Then bolRepExists = True
                    Next fld
                End If
            Next tbl
            For Each prc In m_JSDB.Procedures
                If prc.LoadStatus <> enumLoadStatus.lsRead Then
                    bolRepExists = True
                Else
                    For Each prm In prc.Parameters
                        If prm.LoadStatus <> enumLoadStatus.lsRead Then bolRepExists = True
                    Next prm
                End If
            Next prc

            If bolRepExists Then
                JSRepSupp.AddReportLine(rtbReport, vbCrLf & "New Database Items" & vbCrLf, Color.Blue, False, False, True, 10)
                For Each tbl In m_JSDB.Tables
                    'Table Info
                    If tbl.LoadStatus <> enumLoadStatus.lsRead Then
                        JSRepSupp.AddReportLine(rtbReport, "Table ", False, False, False, 8)
                        JSRepSupp.AddReportLine(rtbReport, tbl.TableName, True, False, False, 8)
                        JSRepSupp.AddReportLine(rtbReport, " is new in the database.  There is no definition in the profile" & vbCrLf, False, False, False, 8)
                    Else
                        For Each fld In tbl.Fields
                            'Field Info
                            If fld.LoadStatus = enumLoadStatus.lsNotRead Then
                                JSRepSupp.AddReportLine(rtbReport, "Field ", False, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, tbl.TableName & "." & fld.FieldName, True, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, " is new in the database.  There is no definition in the profile." & vbCrLf, False, False, False, 8)
                            End If
                            If fld.LoadStatus = enumLoadStatus.lsConflict Then
                                JSRepSupp.AddReportLine(rtbReport, "Field ", False, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, tbl.TableName & "." & fld.FieldName, True, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, " has been redefined." & vbCrLf, False, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, "    " & fld.LoadStatusDetails & vbCrLf, False, True, False, 8)
                            End If
                        Next fld
                    End If
                Next tbl
                For Each prc In m_JSDB.Procedures
                    'Stored Procedure Info
                    If prc.LoadStatus <> enumLoadStatus.lsRead Then
                        JSRepSupp.AddReportLine(rtbReport, "Stored Procedure ", False, False, False, 8)
                        JSRepSupp.AddReportLine(rtbReport, prc.ProcName, True, False, False, 8)
                        JSRepSupp.AddReportLine(rtbReport, " is new in the database.  There is no definition in the profile" & vbCrLf, False, False, False, 8)
                    Else
                        For Each prm In prc.Parameters
                            'Parameter Info
                            If prm.LoadStatus = enumLoadStatus.lsNotRead Then
                                JSRepSupp.AddReportLine(rtbReport, "Parameter ", False, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, prc.ProcName & "." & prm.ParameterName, True, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, " is new in the database.  There is no definition in the profile." & vbCrLf, False, False, False, 8)
                            End If
                            If prm.LoadStatus = enumLoadStatus.lsConflict Then
                                JSRepSupp.AddReportLine(rtbReport, "Parameter ", False, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, prc.ProcName & "." & prm.ParameterName, True, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, " has been redefined." & vbCrLf, False, False, False, 8)
                                JSRepSupp.AddReportLine(rtbReport, "    " & prm.LoadStatusDetails & vbCrLf, False, True, False, 8)
                            End If
                        Next prm
                    End If
                Next prc
            End If

            'Removed items
            If m_JSDB.Discrepancies <> "" Then
                bolRepExists = True
                JSRepSupp.AddReportLine(rtbReport, vbCrLf & "Removed Database Items " & vbCrLf, Color.Blue, False, False, True, 10)
                JSRepSupp.AddReportLineProcessTags(rtbReport, m_JSDB.Discrepancies)
            End If

            'End of report
            If bolRepExists = False Then JSRepSupp.AddReportLine(rtbReport, vbCrLf & "There are no significant discrepancies between the database and the profile.", False, False, False, 8)

            'Start at the top
            rtbReport.Select(0, 0)
            rtbReport.ScrollToCaret()

        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Me.Close()
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub

    Private Sub frmDiscrepancyReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            If Me.Width < 450 Then Me.Width = 450
            With Label1
                .Left = 10
                .Width = Me.ClientSize.Width - 20
            End With
            With rtbReport
                .Left = 10
                .Width = Me.ClientSize.Width - 20
                .Height = Me.ClientSize.Height - 120
            End With
            With rtbReportPrint
                .Left = 10
                .Width = Me.ClientSize.Width - 20
                .Height = Me.ClientSize.Height - 120
            End With
            With btnOk
                .Top = Me.ClientSize.Height - 40
                .Left = (CInt((Me.ClientSize.Width / 2) - (btnOk.Width + 10)))
            End With
            With btnPrint
                .Top = Me.ClientSize.Height - 40
                .Left = CInt((Me.ClientSize.Width / 2) + 10)
            End With
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            'make copy of text on print box
            rtbReportPrint.Rtf = rtbReport.Rtf
            Dim PrintDoc1 As New PrintDocument()
            AddHandler PrintDoc1.BeginPrint, AddressOf printDoc_BeginPrint
            AddHandler PrintDoc1.PrintPage, AddressOf printDoc_PrintPage
            AddHandler PrintDoc1.EndPrint, AddressOf printDoc_EndPrint
            PrintDoc1.Print()
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub

    Private Sub printDoc_BeginPrint(ByVal sender As Object, _
                            ByVal e As PrintEventArgs)
        Try
            ' Start at the beginning of the text.
            m_nFirstCharOnPage = 0
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub

    Private Sub printDoc_PrintPage(ByVal sender As Object, _
                                ByVal e As PrintPageEventArgs)
        Try
            ' Print as much text as can fit on a page.
            ' The return value is the index of the first character
            ' on the next page.
            m_nFirstCharOnPage = rtbReportPrint.FormatRange(False, e, m_nFirstCharOnPage, _
                        rtbReportPrint.TextLength)
            ' Check if there is more text to print.
            If m_nFirstCharOnPage < rtbReportPrint.TextLength Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
            End If
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub
    Private Sub printDoc_EndPrint(ByVal sender As Object, _
                                    ByVal e As PrintEventArgs)
        Try
            rtbReportPrint.FormatRangeDone()
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim frmHelp As New frmPopupHelp(frmPopupHelp.ENUMHelpPages.enumHP_DiscrepancyReport)
            frmHelp.ShowDialog()
        Catch ex As Exception
            Dim tfErr As New TFError(False)
            tfErr.HandleError(ex)
        End Try
    End Sub

End Class
