Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms

Partial Public Class clsImport
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' The restore screen's boxes, kept by gf_IntializeForm for gf_Validate.
    ''' </summary>
    Private ptxtImportLocation As DrateTix.FMerge_TextBox
    Private pchkSetPassword As CheckBox

    ''' <summary>
    ''' Checks that the chosen file is a company backup in the form clsExport writes: the XML of a
    ''' DataSet, packed to .bz unless exported without compression, holding the company's
    ''' M_GroupProfile row whose GroupCode readXmlFile returns. With the password box ticked the
    ''' DataSet is encrypted, so only its EncryptedData form is checked; the password is tried later.
    ''' A missing, empty or foreign file fails.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
        Dim msBackup As New MemoryStream
        Try
            If ptxtImportLocation Is Nothing OrElse Not File.Exists(ptxtImportLocation.Text) Then Return False
            Using fsBackup As FileStream = File.OpenRead(ptxtImportLocation.Text)
                If ptxtImportLocation.Text.IndexOf(".bz") = -1 Then
                    fsBackup.CopyTo(msBackup)
                Else
                    ICSharpCode.SharpZipLib.BZip2.BZip2.Decompress(fsBackup, msBackup, False)
                End If
            End Using
            If msBackup.Length = 0 Then Return False
            msBackup.Position = 0

            If pchkSetPassword IsNot Nothing AndAlso pchkSetPassword.Checked Then
                Dim docBackup As New Xml.XmlDocument
                docBackup.Load(msBackup)
                Return docBackup.DocumentElement.LocalName = "EncryptedData"
            End If

            Dim dsBackup As New DataSet
            dsBackup.ReadXml(msBackup)
            If Not dsBackup.Tables.Contains("M_GroupProfile") Then Return False
            With dsBackup.Tables("M_GroupProfile")
                Return .Columns.Contains("GroupCode") AndAlso .Rows.Count > 0 AndAlso IsDBStrNull(.Rows(0)("GroupCode")) <> ""
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "Declaration"

    ' General
    Private dtSegmentInfoMain As DataTable

#Region " Budget "

    Private dtBudgetReportingGroupMain As DataTable

#End Region

#Region " Audit Adj Variables"
#End Region

#Region " Reversal Journal "
#End Region

#Region " Goodwill"

#End Region

#Region "Other Income"
    'Template
    'Budget
#End Region

#Region "Notes Default password"
#End Region

#Region "Converting Rule"
#End Region

#Region "Historical Value"
#End Region

#Region "Journal Reversal"
#End Region

#Region "Budget Journal"
#End Region

#Region "Tax Rate"
#End Region

#Region "Asset Setup Variables"


#End Region

#Region "Module: Investment Transaction"

    ' Notes to user: Instead of creating new, use the existing asset setup.

#End Region

#Region " Module : Adv. Interco Stock "
    '------------------
    'Main Category
    '-----------------
    '------------------
    'Eliminaiton Setup 
    'By Normal Stock
    '------------------
    'StockMAster File for Gw - Entity

    'StockMAster File for Gw - JV
    '---------------------
    'TRX. Interco Stock Import
    '---------------------
    'Main File 

    'Interco Elimination Monthly NCI


    'Adv Interco Stock Default By Normal Stock - Entity !

#End Region

#Region " TB Import - "

    '----------
    'Adv. Interco
    '-----------
    'Adv. Interco Details - Default


#End Region

#Region "Cash Flow Extra"

    'Table for Cash Flow Extra Default

    'Table for Cash Flow Extra Import

    'Table for Cash Flow Working Main Table

    'Table for Cash Flow Working Cash Transfer Table
    'Separate tables for Cash Flow Working Transfer & Transfer Extra

    'Cash Flow Non Cash

    'Cash Flow Working Other MI & P/L (Group)

#End Region

#Region "Monthly NCI Elimination"

#End Region

    'Entity Reference
    Private dtMEntityReferenceIndustries As DataTable 'Table for Industries Extra
    Private dtMEntityReferenceCountryLocation As DataTable 'Table for Country/Location Extra
    Private dtMEntityReferenceCountryAssets As DataTable 'Table for Country/Assets Extra
#Region "Stock Forex"

#End Region

#Region "Interco Off Set"
    'Transaction - Interco Off Set

    'Master - Interco Off Set Exclusion List

    'Transaction - Interco Off Set - Forex

    'Transaction - Interco Off Set - Import Default by Sub-Group
#End Region

#Region "Adv. Interco Stock - Exclusion Category"
#End Region

#Region "Cash Flow Subgroup Information"
    'Main & Details
    'Default Main & Details
#End Region

#Region "Cash Flow Forex"
    'Cash Flow Forex Data Structure

    'For Disposal & Acquisition of Subsidiary/Associate Forex (Part EX)
#End Region

#Region "Cash Flow Forex - Default"
    'Cash Flow Forex Default Data Structure
#End Region

#Region "Budget Journal Template"
    'Transaction - Budget Journal Template

#End Region


#Region "Module: SOCIE"

    'SOCIE - Account Balance By Transaction (Link to Journal & TB Import)
    'SOCIE - Template

#End Region

#Region "Module: Notes"

#End Region

#Region "Module: Notes V2"

    'Master

    'For Formula

    'For Forex

    'Template

    'Transaction Import

    'Trx Notes Journal

    'Notes Variance Post

    'Variance Post Default

    'Trx Notes Group Journal

    'Trx Notes TB Data

    'Master Notes SubGroup Export Exclusion & Treatment of Nature of Operation

    'Trx Notes SubGroup Comment

#End Region

#Region "Module: Notes Conversion"

#End Region

#Region "Module: XBRL Set"

    ' Mapping Input (Set by COA)
#End Region

#Region "Module: Cash Flow Simulation Batch"
#End Region

#Region "Module: XBRL Tranx Batch"
#End Region

#Region "Module: Investment Trx Setup (TELNODOR)"

    'Sales Elimination
    'Consolidation Cost
    'Unrealized Profit
    'DTA

    'Monthly NCI

    'Disposal of Company
#End Region

#Region "Module: Investment TELNODOR Batch"
    'For Main File - TELNODOR
#End Region

#Region "Module: Adv. Interco Elim. Asso."

#End Region

#Region "Module: Adv. Interco Asso. Monthly NCI"

#End Region

#Region "Module: Adv. Interco Asso. UPET Batch"

#End Region

#Region "Module: Compare Version"

#End Region

#Region "Module: Compare COA Batch"

#End Region

#Region "Module: Compare TB Import Batch"

#End Region

#Region "Module: Compare Expected Batch"

#End Region

#Region "Module: Compare TB Code Cat"

#End Region

#Region "Module: Compare Tool"

#End Region

#Region "Module: Compare Journal By Group"

#End Region

#Region "Module: Compare Variance Report Batch"

#End Region

#Region "Module: Compare Notes COA L2"

#End Region

#Region "Module: Compare Notes COA L3"

#End Region

#Region "Module: Compare Notes COA L4"

#End Region


#Region "Module: Pre Acq TB Import By Group"

#End Region

#Region "Module: TB YTD By Group"

#End Region

#Region "Module: NTFS Report Status"

#End Region

#Region "Module: Effective COA"

#End Region

#Region "Module: Associate COA Batch L2"

#End Region

#Region "Module: SOCIE Batch"

#End Region

#Region "Module: CF Category"

#End Region

#Region "Module: Data Extract Fact Packs"

#End Region

#Region "Module: Forex Movement Batch"

#End Region

#Region "Module: RJE Master"

#End Region

#Region "Module: RJE Specify Balance"


#End Region

#Region "Module: RJE Specify Balance Batch"

#End Region

#Region "Module: RJE Batch"

#End Region

#Region "Module: Small Balance List"
#End Region

#Region "Module: Small Balance Elimination Batch"

#End Region

#Region "Module: System TB Batch"

#End Region

#Region "Module: CF Simulation Forex Batch"

#End Region

#Region "Module: OCI Asso. JV Batch"
#End Region

#Region "Module: InterCo Division"

    ' Main

    ' Extra

    ' Default

#End Region

#Region "Module : TB Raw Data Converter Batch"

#End Region

#Region "Module : TB Raw Data Import Batch"

#End Region

#Region "Module : Trx Edit COA Mapping"

#End Region

#Region "Module : MSOCI - Profit Loss Investment Adjustment (Investment Load Adjustment)"

#End Region

#Region "Module : MSOCI - Profit Loss Investment Adjustment (Investment Load Adjustment) Batch"

#End Region

#Region "Module : Cash Flow Reconciliation"

#End Region

#Region "Entity - TB Format Profile"

#End Region

#Region "<< NOTES_FINANCIAL_STATEMENT_TABLE >>"

#End Region

#Region "<< NOTES_SERVICES_TRADING_FINANCIAL_SECTOR BATCH >>"

    'Notes Services, Trading & Financial Sector

#End Region

#Region "<< General Ledger Transaction BATCH >>"

    'General Ledger Transaction

#End Region

#Region "<< Journal Reversal BATCH >>"


    'Journal Reversal

#End Region

#End Region

End Class
