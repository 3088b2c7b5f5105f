' Builds printer text from templates filled with rows of a SQL Server or SQL Server CE data
' reader, previews it in text boxes on tab pages, and sends it to a serial port, to an IP address
' and port, or to a text file. The FormPrint overloads, FormEtiketPrint and FormPrintText take the
' target from global printer settings, fill txtPrnData, then show the form modally or call
' cmdPrint_Click at once; PrintTest takes the target from its caller. LoadForm fills report bands
' through ReplaceFields and splits pages with ArayaEkle and NewPage. PrintTextPage sends the text
' using sHandle, nHandle and PrnUse.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Text
Imports System.IO
Imports CFPrinting2
''' <summary>
''' Fields set by the entry methods (reader, target handle, mode, flags) are read later by the print
''' buttons and PrintTextPage, so an entry method has to run before anything is printed.
''' </summary>
Public Class frmPrintPreview

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays Cancel unless the file branch of PrintTextPage finishes writing, the only place that
    ''' sets it to Ok; cmdCancel sets it to Cancel again.
    ''' </summary>
    Public Result As MsgBoxResult = vbCancel
    ''' <summary>
    ''' Full template path: sProgramPath plus the name passed in, later given an .xml extension if
    ''' its upper-cased form has none.
    ''' </summary>
    Private sXMLDesignFileName As String
    ''' <summary>
    ''' The name as passed by the caller, without the program path; PrintTextPage uses it to name
    ''' the output text file.
    ''' </summary>
    Private sXMLDesignName As String
    Private sPrnDesignFileName As String
    Private sPrnDesignName As String
    Private SQL As String
    ''' <summary>
    ''' The entry methods store the reader they were given in one of these two fields and raise the
    ''' matching flag; LoadForm and ReplaceFields branch on the flags rather than on these objects.
    ''' </summary>
    Private rsSQL As SqlDataReader
    Private rs As SqlCeDataReader
    ''' <summary>
    ''' Nothing in this form sets these flags back to False, so they record every reader type an
    ''' instance has been given.
    ''' </summary>
    Private bSqlClient As Boolean = False
    Private bSqlServerCe As Boolean = False
    Private sCOM_Port As String
    Private bUCaseEng As Boolean
    ''' <summary>
    ''' When True, PrintTextPage sends byte 12 after each serial copy; LoadForm can switch it on
    ''' from the PageFeed design column but never off.
    ''' </summary>
    Private bPageFeed As Boolean
    ''' <summary>
    ''' Byte codes sent before and after the text, written as numbers separated by commas or pipes,
    ''' e.g. "2|3"; PrintTextPage turns them into characters. Only LoadForm fills them, from the
    ''' design file, so other entry points send no extra codes on a fresh form.
    ''' </summary>
    Private sInsertPageStartChr As String = ""
    Private sInsertPageEndChr As String = ""
    ''' <summary>
    ''' Page text boxes with page number equal to index: index 0 is a spare TextBox, index 1 is
    ''' txtPrnData and each later entry is a text box made by NewPage.
    ''' </summary>
    Private Sayfalar As TextBox()
    ''' <summary>
    ''' Printer target: a COM port name ending in a colon, an IP address, or, for the file branch,
    ''' any other text, where "TEST" selects the test page file name.
    ''' </summary>
    Private sHandle As String
    Private PrnUse As String = "COM"
    ''' <summary>
    ''' Baud rate in COM mode or TCP port number in IP mode; 9600 applies only until an entry method
    ''' sets it.
    ''' </summary>
    Private nHandle As Long = 9600
    ''' <summary>
    ''' Seconds (ticks divided by 10,000,000); after the report FormPrint overload it holds how long
    ''' LoadForm took.
    ''' </summary>
    Public timeLoadForm As Double = 0
    ''' <summary>
    ''' FieldNo whose values ReplaceFields adds into the current mPrintPageSubTotal bucket for
    ''' detail rows; it comes from the PageSubTotalChar design column and stays 0, which matches no
    ''' processed field, when that column is absent.
    ''' </summary>
    Private nPrintPageSubTotalFieldSourceNumber As Integer = 0

    ''' <summary>
    ''' Fills a .prn text template from the reader's current row using the field definitions in the
    ''' XML design's Fields table. It never calls Read, so the caller must have positioned the
    ''' reader. Both files are resolved against sProgramPath, and a missing file shows a message and
    ''' stops.
    ''' </summary>
    Public Sub FormPrint(ByVal sXMLDesignFileName_ As String, ByVal sPrnDesignFileName_ As String, ByVal rs_ As Object, ByVal bPreview As Boolean)
        sXMLDesignFileName = sProgramPath & sXMLDesignFileName_
        sXMLDesignName = sXMLDesignFileName_
        sPrnDesignFileName = sProgramPath & sPrnDesignFileName_
        sPrnDesignName = sPrnDesignFileName_
        ' Both TypeOf tests run and the flag of the matching reader type is raised; any other
        ' object stops with a message before anything else is set.
        If TypeOf rs_ Is SqlDataReader Then
            rsSQL = rs_
            bSqlClient = True
        End If
        If TypeOf rs_ Is SqlCeDataReader Then
            rs = rs_
            bSqlServerCe = True
        End If
        If bSqlClient = False And bSqlServerCe = False Then
            MsgBox("Invalid type of recordset!")
            Exit Sub
        End If
        Dim ds As DataSet
        Dim fields() As clsField = New clsField(0) {}
        Dim i As Integer
        Dim sFieldFunction As String
        ' IP mode targets glb_PrinterIP and fills the address combo; every other mode takes
        ' sPrinterPort. A mode other than IP or COM later falls through to the file branch of
        ' PrintTextPage.
        If glb_PrnUse = "IP" Then
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        Else
            sHandle = sPrinterPort
        End If
        If glb_PrnUse = "COM" Then
            cboCOMPORT.Text = sPrinterPort
            cboCOMPORT.Visible = True
        End If
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!")
            Exit Sub
        End If
        If glb_PrnUse = "COM" Then
            ' Mid at the string length reads the last character, so "COM1" becomes "COM1:" and
            ' "COM1:" is left alone. The empty check above must come first, because Mid with a
            ' start of 0 raises an error.
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle = sHandle + ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse
        ' InStr searches the whole upper-cased path, so a name containing .PRN anywhere, not only
        ' at the end, is left without an added extension.
        If InStr(UCase(sPrnDesignFileName), ".PRN") <= 0 Then
            sPrnDesignFileName = sPrnDesignFileName & ".prn"
        End If

        If System.IO.File.Exists(sPrnDesignFileName) = False Then
            MsgBox("Yazdırma şablonu bulunamadı!")
            Exit Sub
        End If
        Dim fileReader As String
        Dim streamReader As StreamReader
        Dim file As String

        ' Reads one character at a time until Peek returns -1 at the end of the stream;
        ' File.OpenText decodes the file as UTF-8.
        streamReader = System.IO.File.OpenText(sPrnDesignFileName)
        Do While streamReader.Peek() >= 0
            file &= Convert.ToChar(streamReader.Read)
        Loop
        streamReader.Close()
        fileReader = file


        ' fields(0) stays an empty placeholder; ReplaceFields starts at index 1, so each Fields
        ' row lands at its row index plus one.
        ReDim Preserve fields(0)
        fields(0) = New clsField
        ds = New DataSet()
        If InStr(UCase(sXMLDesignFileName), ".XML") <= 0 Then
            sXMLDesignFileName = sXMLDesignFileName & ".xml"
        End If
        txtPrnData.Text = ""

        If System.IO.File.Exists(sXMLDesignFileName) = False Then
            MsgBox("Yazdırma şablonu bulunamadı!")
            Exit Sub
        End If

        ds.ReadXml(sXMLDesignFileName)
        For i = 0 To ds.Tables("Fields").Rows.Count - 1

            ReDim Preserve fields(UBound(fields) + 1)
            fields(UBound(fields)) = New clsField
            With fields(UBound(fields))
                .FieldName = ds.Tables("Fields").Rows(i).Item("FieldName")
                sFieldFunction = ds.Tables("Fields").Rows(i).Item("FieldNo")
                ' A non-numeric FieldNo leaves the clsField default in place, and ReplaceFields
                ' only handles entries whose FieldNo is above zero.
                If IsNumeric(sFieldFunction) Then
                    .FieldNo = sFieldFunction
                End If
                .Alingment = ds.Tables("Fields").Rows(i).Item("Alingment")
                .OutputFormat = ds.Tables("Fields").Rows(i).Item("OutputFormat")
                .FieldFunction = ds.Tables("Fields").Rows(i).Item("FieldFunction")

            End With

        Next
        fileReader = ReplaceFields(fileReader, rs_, fields)
        ' Apostrophes become spaces in the final text, as LoadForm also does with its output.
        Me.txtPrnData.Text = Replace(fileReader, "'", " ")
        ' With preview the form opens modally and printing waits for the user's button; otherwise
        ' cmdPrint_Click prints the text boxes at once without the form being shown.
        If bPreview = True Then
            Me.ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' This fills a label template with @..@ placeholders from the current row of the
    ''' reader, then upper-cases it.
    ''' </summary>
    Public Sub FormEtiketPrint(ByVal sPrnDesignFileName_ As String, ByVal rs_ As Object, ByVal bPreview As Boolean)
        sPrnDesignFileName = sProgramPath & sPrnDesignFileName_
        sPrnDesignName = sPrnDesignFileName_

        If TypeOf rs_ Is SqlDataReader Then
            rsSQL = rs_
            bSqlClient = True
        End If
        If TypeOf rs_ Is SqlCeDataReader Then
            rs = rs_
            bSqlServerCe = True
        End If
        If bSqlClient = False And bSqlServerCe = False Then
            MsgBox("Invalid type of recordset!", vbInformation)
            Exit Sub
        End If

        If glb_PrnUse = "IP" Then
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        Else
            sHandle = sPrinterPort
        End If
        If glb_PrnUse = "COM" Then
            cboCOMPORT.Text = sPrinterPort
            cboCOMPORT.Visible = True
        End If
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", vbInformation)
            Exit Sub
        End If
        If glb_PrnUse = "COM" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle = sHandle + ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse
        If InStr(UCase(sPrnDesignFileName), ".PRN") <= 0 Then
            sPrnDesignFileName = sPrnDesignFileName & ".prn"
        End If

        If System.IO.File.Exists(sPrnDesignFileName) = False Then
            MsgBox("Yazdırma şablonu bulunamadı!", vbInformation)
            Exit Sub
        End If
        Dim fileReader As String
        Dim streamReader As StreamReader
        Dim file As String

        streamReader = System.IO.File.OpenText(sPrnDesignFileName)
        Do While streamReader.Peek() >= 0
            file &= Convert.ToChar(streamReader.Read)
        Loop
        streamReader.Close()
        fileReader = file
        ' Markers are replaced from the row the reader is on now, with no Read here; upper-casing
        ' runs after substitution, so the inserted values are upper-cased too.
        fileReader = ReplacePrnVariables(fileReader, rs_)
        fileReader = UCaseENG(UCase(fileReader))
        ' Unlike FormPrint, apostrophes are kept in this text.
        Me.txtPrnData.Text = fileReader
        If bPreview = True Then
            Me.ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If

    End Sub
    Public Function ReplacePrnVariables(ByVal sOriginalText As String, ByVal rs As Object) As String
        Dim i, j As Integer
        Dim ArrayVariableCol As New ArrayList
        Dim ArrayString() As Object
        Dim oVariable As clsPrnData
        Dim sFieldName As String
        Dim sText As String = sOriginalText


        ' Each pass cuts the text after the first @, parses up to the next @, then prefixes @@ so
        ' Replace removes exactly that marker with its closing @. Trace: "A@Q,1,5@B" becomes
        ' "Q,1,5@B", then "@@Q,1,5@B", then "B", and the loop stops for lack of @.
        While InStr(sText, "@") > 0
            sText = Mid(sText, InStr(sText, "@") + 1, Len(sText))

            oVariable = New clsPrnData

            ' Split is limited to three parts, so any further commas stay inside the length part.
            ArrayString = Split(Mid(sText, 1, InStr(sText, "@") - 1), ",", 3)
            oVariable.sName = ArrayString(0)
            oVariable.nStartCharacter = ArrayString(1)
            oVariable.nLength = ArrayString(2)
            ' sVariable rebuilds the marker text that the second loop searches for in the
            ' untouched original string.
            oVariable.sVariable = "@" & oVariable.sName & "," & oVariable.nStartCharacter & "," & oVariable.nLength & "@"

            sText = "@@" & sText

            sText = Replace(sText, "@@" & oVariable.sName & "," & oVariable.nStartCharacter & "," & oVariable.nLength & "@", "")

            ArrayVariableCol.Add(oVariable)
        End While

        ' A marker repeated in the template is collected twice; the first Replace swaps every
        ' copy, so the second finds nothing left.
        For j = 0 To ArrayVariableCol.Count - 1
            oVariable = ArrayVariableCol.Item(j)

            For i = 0 To rs.FieldCount - 1
                sFieldName = rs.GetName(i)
                If sFieldName = oVariable.sName Then
                    ' rs here is the parameter, used late-bound, so either reader type works; only
                    ' the first column with the matching name is used.
                    sOriginalText = Replace(sOriginalText, oVariable.sVariable, Mid(rs(rs.GetName(i)), oVariable.nStartCharacter, oVariable.nLength))
                    Exit For
                End If
            Next

        Next

        Return sOriginalText
    End Function
    ''' <summary>
    ''' Builds a banded report from the XML design alone through LoadForm, which reads the reader
    ''' forward to its end, so the reader has no rows left afterwards. Errors raised in this method
    ''' show a message with the error number and end the call.
    ''' </summary>
    Public Sub FormPrint(ByVal sXMLDesignFileName_ As String, ByVal rs_ As Object, Optional ByVal bUCaseEng_ As Boolean = True, Optional ByVal bPageFeed_ As Boolean = False, Optional ByVal bPreview As Boolean = True)
        On Error GoTo handler
        timeLoadForm = Now.Ticks / 10000000
        sXMLDesignFileName = sProgramPath & sXMLDesignFileName_
        sXMLDesignName = sXMLDesignFileName_
        If TypeOf rs_ Is SqlDataReader Then
            rsSQL = rs_
            bSqlClient = True
        End If
        If TypeOf rs_ Is SqlCeDataReader Then
            rs = rs_
            bSqlServerCe = True
        End If
        If bSqlClient = False And bSqlServerCe = False Then
            MsgBox("Invalid type of recordset!", vbInformation)
            Exit Sub
        End If
        If glb_PrnUse = "IP" Then
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        Else
            sHandle = sPrinterPort
        End If
        If glb_PrnUse = "COM" Then
            cboCOMPORT.Text = sPrinterPort
            cboCOMPORT.Visible = True
        End If
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", vbInformation)
            Exit Sub
        End If

        If glb_PrnUse = "COM" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle = sHandle + ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse
        bUCaseEng = bUCaseEng_
        ' The caller's page feed choice is set before LoadForm, which may still switch it on from
        ' the design's PageFeed column.
        bPageFeed = bPageFeed_
        LoadForm()
        timeLoadForm = Now.Ticks / 10000000 - timeLoadForm
        If bPreview = True Then
            Me.ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If
        Exit Sub
handler:
        MsgBox("(FormPrint) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Prints caller-supplied text without any template, with page feed forced off and no case
    ''' conversion of the text in this method.
    ''' </summary>
    Public Sub FormPrintText(ByVal sText As String, Optional ByVal bUCaseEng_ As Boolean = True, Optional ByVal bPreview As Boolean = True)
        On Error GoTo handler

        If glb_PrnUse = "IP" Then
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        Else
            sHandle = sPrinterPort
        End If
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!")
            Exit Sub
        End If
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!")
            Exit Sub
        End If
        ' The COM combo is filled in the same branch that appends the colon; for IP the address
        ' combo was filled above.
        If glb_PrnUse = "COM" Then
            cboCOMPORT.Text = sPrinterPort
            cboCOMPORT.Visible = True
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle = sHandle + ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse
        bUCaseEng = bUCaseEng_
        bPageFeed = False
        txtPrnData.Text = sText
        If bPreview = True Then
            Me.ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If
        Exit Sub
handler:
        MsgBox("(FormPrint) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Builds report text from the Design and Fields tables of the XML file. It reads band
    ''' templates and flags, walks the reader once to build detail, group header and group footer
    ''' lines, then, when a page height is set and the text is longer than one page, breaks it into
    ''' pages with repeated page headers, page footers and running subtotal lines, each page in its
    ''' own text box. With no page height the bands go into txtPrnData in order.
    ''' </summary>
    Private Sub LoadForm()
        Dim bBotGroup As Boolean
        Dim bTopGroup As Boolean
        Dim bAllGroup As Boolean
        Dim bFooter As Boolean
        Dim bHeader As Boolean
        Dim bDetail As Boolean
        Dim nGroupFieldNo As Long
        Dim sGroupName As String
        Dim sString As String
        Dim nDetailCount As Long
        Dim nDetailTotal As Long
        Dim nNewPageRowMade As Integer
        On Error GoTo handler
        Dim i As Integer
        Dim j As Integer
        Dim nVariableChar As Integer
        Dim sLongString As String
        Dim sGroupValue As String
        Dim nAdded As Integer
        Dim sLine As String
        Dim sTekSatir As String
        Dim bPageHeader As Boolean
        Dim nHeader As Long
        Dim nFooter As Long
        Dim nPageWidth As Long
        Dim nPageFooter As Long
        Dim nReportHeader As Long
        Dim nReportFooter As Long
        Dim nSayfaNo As Long
        Dim sPageBandCode As String
        Dim sGroupFooter As String
        Dim sGroupHeaderBand As String
        Dim sGrupTopDegiskenEkle As String
        Dim sGrupBitisDegiskenEkle As String
        Dim sGrupBitisDegiskenEkle2 As String
        Dim sReportHeader As String
        Dim sReportFooter As String
        Dim sPageFooter As String
        Dim sPageHead As String
        Dim sDetail As String
        Dim bSUM As Boolean
        Dim sSUMLine As String
        Dim sSUMTop As String
        Dim nSUMTop As Integer
        Dim nSUM As Integer
        Dim aSUM As Double
        Dim i2 As Integer
        Dim i3 As Integer
        Dim bVarChanged As Boolean
        Dim sGrupVarDegeri As Object
        Dim sGroupHeader As String = ""
        Dim sPrintPageSubTotalCharVariable As String = ""

        ' ReplaceFields adds only to the last bucket, so bucket 0 stays 0; detail values start in
        ' bucket 1 and a new bucket opens each time a page's worth of detail rows has been added.
        ReDim mPrintPageSubTotal(1)
        sSUMLine = ""
        bSUM = False
        nNewPageRowMade = 0
        nSUM = 0
        nSUMTop = 0
        sSUMTop = ""
        sSUMLine = ""
        i2 = -1
        Dim ds As New DataSet()
        ' Sayfalar(0) is a spare TextBox so page numbers and indexes agree; page 1 is the form's
        ' own txtPrnData.
        ReDim Sayfalar(0)
        ReDim Preserve Sayfalar(1)
        Sayfalar(0) = New TextBox
        Sayfalar(1) = txtPrnData

        If InStr(UCase(sXMLDesignFileName), ".XML") <= 0 Then
            sXMLDesignFileName = sXMLDesignFileName & ".xml"
        End If
        txtPrnData.Text = ""

        If System.IO.File.Exists(sXMLDesignFileName) = False Then
            MsgBox("Yazdırma şablonu bulunamadı!")
            Exit Sub
        End If

        ds.ReadXml(sXMLDesignFileName)
        ' Page bands and page settings are read only when the Design table has a PageHeader
        ' column; otherwise sPageHead and sPageFooter stay Nothing, which equals an empty string
        ' in the checks below.
        sPageBandCode = "1"
        For i = 0 To ds.Tables("Design").Columns.Count - 1
            If ds.Tables("Design").Columns(i).ToString = "PageHeader" Then
                sPageBandCode = "2"
                Exit For
            End If
        Next

        ' Each Design row overwrites every setting, so with several rows the last one wins.
        For i = 0 To ds.Tables("Design").Rows.Count - 1
            sReportHeader = ds.Tables("Design").Rows(i).Item("ReportHeader")
            sDetail = ds.Tables("Design").Rows(i).Item("Detail")
            sReportFooter = ds.Tables("Design").Rows(i).Item("ReportFooter")
            sGroupHeaderBand = ds.Tables("Design").Rows(i).Item("GroupHeader")
            sGrupBitisDegiskenEkle2 = ds.Tables("Design").Rows(i).Item("GroupFooter")
            If sPageBandCode = "2" Then
                sPageHead = ds.Tables("Design").Rows(i).Item("PageHeader")
            End If
            If sPageBandCode = "2" Then
                sPageFooter = ds.Tables("Design").Rows(i).Item("PageFooter")
            End If


            sLine = ds.Tables("Design").Rows(i).Item("ReportHeaderVisible")
            If sLine = "1" Then
                bHeader = True
            Else
                bHeader = False
            End If
            sLine = ds.Tables("Design").Rows(i).Item("ReportFooterVisible")
            If sLine = "1" Then
                bFooter = True
            Else
                bFooter = False
            End If
            ' Without a PageHeader column, sLine still holds the ReportFooterVisible value here,
            ' so bPageHeader and bAllGroup follow that flag.
            If sPageBandCode = "2" Then
                sLine = ds.Tables("Design").Rows(i).Item("PageHeaderVisible")
            End If
            If sLine = "1" Then
                bPageHeader = True
            Else
                bPageHeader = False
            End If
            ' bAllGroup carries the page footer visibility; it decides whether the page footer
            ' gets field values from the first row.
            If sPageBandCode = "2" Then
                sLine = ds.Tables("Design").Rows(i).Item("PageFooterVisible")
            End If
            If sLine = "1" Then
                bAllGroup = True
            Else
                bAllGroup = False
            End If
            sLine = ds.Tables("Design").Rows(i).Item("GroupHeaderVisible")
            If sLine = "1" Then
                bTopGroup = True
            Else
                bTopGroup = False
            End If
            sLine = ds.Tables("Design").Rows(i).Item("GroupFooterVisible")
            If sLine = "1" Then
                bBotGroup = True
            Else
                bBotGroup = False
            End If
            sLine = ds.Tables("Design").Rows(i).Item("DetailVisible")
            If sLine = "1" Then
                bDetail = True
            Else
                bDetail = False
            End If

            sLine = ds.Tables("Design").Rows(i).Item("GroupFieldNo")
            If IsNumeric(sLine) Then
                nGroupFieldNo = sLine
            Else
                nGroupFieldNo = 0
            End If
            sLine = ds.Tables("Design").Rows(i).Item("DetailCount")
            If IsNumeric(sLine) Then
                nDetailCount = sLine
            Else
                nDetailCount = 0
            End If
            ' PageFeed can only switch page feed on; a 0 or a missing value keeps the caller's
            ' choice.
            sLine = ds.Tables("Design").Rows(i).Item("PageFeed")
            If IsNumeric(sLine) Then
                If sLine = "1" Then
                    bPageFeed = True
                End If
            End If
            If sPageBandCode = "2" Then
                sInsertPageStartChr = ds.Tables("Design").Rows(i).Item("InsertPageStartChr")
            End If
            If sPageBandCode = "2" Then
                sInsertPageEndChr = ds.Tables("Design").Rows(i).Item("InsertPageEndChr")
            End If
            ' The subtotal columns are optional: Resume Next lets a missing column keep the
            ' earlier values, empty bands and zeros, in place.
            On Error Resume Next
            sSUMTop = ds.Tables("Design").Rows(i).Item("SubTotalTop")
            sSUMLine = ds.Tables("Design").Rows(i).Item("SubTotal")
            sLine = ds.Tables("Design").Rows(i).Item("SubTotalTopVisible")
            If sLine = "1" Then
                nSUMTop = 1
            Else
                nSUMTop = 0
            End If
            sLine = ds.Tables("Design").Rows(i).Item("SubTotalVisible")
            If sLine = "1" Then
                nSUM = 1
            Else
                nSUM = 0
            End If

            ' PageSubTotalChar gives the field number to sum; PageSubTotalCharVariable is the text
            ' inside SubTotal and SubTotalTop that gets replaced by the formatted sum.
            nPrintPageSubTotalFieldSourceNumber = ds.Tables("Design").Rows(i).Item("PageSubTotalChar")
            sPrintPageSubTotalCharVariable = ds.Tables("Design").Rows(i).Item("PageSubTotalCharVariable")
            On Error GoTo handler
            ' The PageHeight column, lines per page, goes into nPageWidth; the PageWidth column
            ' goes into nPageFooter, which is only tested for being above zero.
            sLine = ds.Tables("Design").Rows(i).Item("PageHeight")
            If IsNumeric(sLine) Then
                nPageWidth = sLine
            Else
                nPageWidth = 0
            End If
            sLine = ds.Tables("Design").Rows(i).Item("PageWidth")
            If IsNumeric(sLine) Then
                nPageFooter = sLine
            Else
                nPageFooter = 0
            End If
        Next


        ' Same Fields parsing as in FormPrint, with fields(0) left empty.
        Dim fields() As clsField = New clsField(0) {}
        fields(0) = New clsField
        Dim sFieldFunction As String
        For i = 0 To ds.Tables("Fields").Rows.Count - 1

            ReDim Preserve fields(UBound(fields) + 1)
            fields(UBound(fields)) = New clsField
            With fields(UBound(fields))
                .FieldName = ds.Tables("Fields").Rows(i).Item("FieldName")
                sFieldFunction = ds.Tables("Fields").Rows(i).Item("FieldNo")
                If IsNumeric(sFieldFunction) Then
                    .FieldNo = sFieldFunction
                End If
                .Alingment = ds.Tables("Fields").Rows(i).Item("Alingment")
                .OutputFormat = ds.Tables("Fields").Rows(i).Item("OutputFormat")
                .FieldFunction = ds.Tables("Fields").Rows(i).Item("FieldFunction")
            End With
        Next
        ' The group column is the FieldName of the field whose FieldNo equals GroupFieldNo; with
        ' several matches the last wins, and with none sGroupName stays empty and grouping is off.
        If nGroupFieldNo > 0 Then
            For i = 1 To UBound(fields)
                If fields(i).FieldNo = nGroupFieldNo Then
                    sGroupName = fields(i).FieldName
                End If
            Next
        End If
        ' Line count of each band is its CrLf count plus one, e.g. "A" & vbCrLf & "B" gives 2 and
        ' an empty band 0. nSUMTop and nSUM now hold line counts, replacing the 0 or 1 read from
        ' the visibility columns.
        If sPageFooter = "" Then
            nFooter = 0
        Else
            nFooter = StrCount(sPageFooter, vbCrLf) + 1
        End If

        If sReportFooter = "" Then
            nReportFooter = 0
        Else
            nReportFooter = StrCount(sReportFooter, vbCrLf) + 1
        End If
        If sPageHead = "" Then
            nHeader = 0
        Else
            nHeader = StrCount(sPageHead, vbCrLf) + 1
        End If
        If sReportHeader = "" Then
            nReportHeader = 0
        Else
            nReportHeader = StrCount(sReportHeader, vbCrLf) + 1
        End If
        If sSUMTop = "" Then
            nSUMTop = 0
        Else
            nSUMTop = StrCount(sSUMTop, vbCrLf) + 1
        End If
        If sSUMLine = "" Then
            nSUM = 0
        Else
            nSUM = StrCount(sSUMLine, vbCrLf) + 1
        End If

        ' The reader is read forward to its end; report and page bands take their field values
        ' from the first row only, while detail and group bands are filled from each row.
        If bSqlClient Then
            i = 0
            sString = ""
            nDetailTotal = 0
            While rsSQL.Read
                i = i + 1
                nDetailTotal = nDetailTotal + 1
                If i = 1 Then
                    If bHeader Then
                        sReportHeader = ReplaceFields(sReportHeader, rsSQL, fields)
                    End If
                    If bFooter Then
                        sReportFooter = ReplaceFields(sReportFooter, rsSQL, fields)
                    End If
                    If bPageHeader Then
                        sPageHead = ReplaceFields(sPageHead, rsSQL, fields)
                    End If
                    If bAllGroup Then
                        sPageFooter = ReplaceFields(sPageFooter, rsSQL, fields)
                    End If
                    ' Without a group header band the stored group value starts at the first row's
                    ' value, so no footer comes before the first row.
                    If Not bTopGroup And sGroupName <> "" Then sGrupVarDegeri = rsSQL(sGroupName)

                End If
                ' The footer check runs before the header check because, with a header band on,
                ' the header step is what updates sGrupVarDegeri; the footer appended here was
                ' built from the previous row at the end of the last pass.
                If i > 1 And bBotGroup Then
                    If sGroupName <> "" Then
                        If sGrupVarDegeri <> rsSQL(sGroupName) Then
                            sString = sString & sGroupFooter & vbCrLf
                            sGrupBitisDegiskenEkle = sGroupFooter
                            If Not bTopGroup Then sGrupVarDegeri = rsSQL(sGroupName)
                            bVarChanged = True
                        End If
                    End If

                End If
                bVarChanged = False
                ' The header is built from each row but appended only when the group column
                ' differs from the stored value, which then takes the new value.
                If bTopGroup Then
                    sGrupTopDegiskenEkle = ReplaceFields(sGroupHeaderBand, rsSQL, fields)
                    If sGroupName <> "" Then
                        If sGrupVarDegeri <> rsSQL(sGroupName) Then
                            sString = sString & sGrupTopDegiskenEkle & vbCrLf
                            sGroupValue = sGrupTopDegiskenEkle
                            sGrupVarDegeri = rsSQL(sGroupName)
                            bVarChanged = True
                        End If
                    End If
                End If
                ' Detail rows per page: page height less page header, page footer, report header
                ' and both subtotal bands. Example: 20 - 2 - 1 - 3 - 1 - 1 = 12, so the 13th
                ' detail row opens a new subtotal bucket. Group header and footer lines are not
                ' counted here.
                nVariableChar = nPageWidth - nHeader - nFooter - nReportHeader - nSUMTop - nSUM
                If bDetail Then
                    If nVariableChar = nAdded Then
                        nAdded = 0
                        ReDim Preserve mPrintPageSubTotal(UBound(mPrintPageSubTotal) + 1)
                    End If
                    nAdded = nAdded + 1
                    ' Passing True lets ReplaceFields add the subtotal field's value to the
                    ' current bucket; no other band adds to it.
                    sString = sString & ReplaceFields(sDetail, rsSQL, fields, True) & vbCrLf
                End If
                If bBotGroup Then
                    sGroupFooter = ReplaceFields(sGrupBitisDegiskenEkle2, rsSQL, fields)
                End If
            End While
            ' The last group's footer, built from the final row, is appended after the loop.
            If bBotGroup Then
                sString = sString & sGroupFooter & vbCrLf
            End If
        End If
        ' Same pass as above, for a SQL Server CE reader.
        If bSqlServerCe Then
            i = 0
            sString = ""
            nDetailTotal = 0
            While rs.Read
                i = i + 1
                nDetailTotal = nDetailTotal + 1
                If i = 1 Then
                    If bHeader Then
                        sReportHeader = ReplaceFields(sReportHeader, rs, fields)
                    End If
                    If bFooter Then
                        sReportFooter = ReplaceFields(sReportFooter, rs, fields)
                    End If
                    If bPageHeader Then
                        sPageHead = ReplaceFields(sPageHead, rs, fields)
                    End If
                    If bAllGroup Then
                        sPageFooter = ReplaceFields(sPageFooter, rs, fields)
                    End If
                    If Not bTopGroup And sGroupName <> "" Then sGrupVarDegeri = rs(sGroupName)

                End If
                If i > 1 And bBotGroup Then
                    If sGroupName <> "" Then
                        If sGrupVarDegeri <> rs(sGroupName) Then
                            sString = sString & sGroupFooter & vbCrLf
                            sGrupBitisDegiskenEkle = sGroupFooter
                            If Not bTopGroup Then sGrupVarDegeri = rs(sGroupName)
                            bVarChanged = True
                        End If
                    End If

                End If
                bVarChanged = False
                If bTopGroup Then
                    sGrupTopDegiskenEkle = ReplaceFields(sGroupHeaderBand, rs, fields)
                    If sGroupName <> "" Then
                        If sGrupVarDegeri <> rs(sGroupName) Then
                            sString = sString & sGrupTopDegiskenEkle & vbCrLf
                            sGroupValue = sGrupTopDegiskenEkle
                            sGrupVarDegeri = rs(sGroupName)
                            bVarChanged = True
                        End If
                    End If
                End If
                nVariableChar = nPageWidth - nHeader - nFooter - nReportHeader - nSUMTop - nSUM
                If bDetail Then
                    If nVariableChar = nAdded Then
                        nAdded = 0
                        ReDim Preserve mPrintPageSubTotal(UBound(mPrintPageSubTotal) + 1)
                    End If
                    nAdded = nAdded + 1
                    sString = sString & ReplaceFields(sDetail, rs, fields, True) & vbCrLf
                End If
                If bBotGroup Then
                    sGroupFooter = ReplaceFields(sGrupBitisDegiskenEkle2, rs, fields)
                End If
            End While
            If bBotGroup Then
                sString = sString & sGroupFooter & vbCrLf
            End If
        End If

        ' Pads with one blank line per missing row up to DetailCount, e.g. DetailCount 10 with 7
        ' rows adds 3 blank lines; rows are counted, not printed lines.
        If nDetailTotal < nDetailCount And nDetailCount > 0 Then
            For i = 1 To nDetailCount - nDetailTotal
                sString = sString & vbCrLf
            Next
        End If
        ' Pagination only happens when the design gives a page height above zero.
        If nPageWidth > 0 Then
            Dim Lines() As String
            ReDim Lines(0)
            sLine = ""
            If sReportHeader <> "" Then
                sLine = sLine & sReportHeader & vbCrLf
            End If
            If sPageHead <> "" Then
                sTekSatir = sPageHead
                sLine = sLine & sTekSatir & vbCrLf
            End If
            sLine = sLine & sString
            i = 1
            ' Splits on CrLf into Lines from index 1; the added CrLf makes the last line findable.
            ' Each next start lies one past the CR, so a segment begins with the LF that the
            ' Chr(10) removal strips; tabs and code 3 are removed too.
            While InStr(i, sLine & vbCrLf, vbCrLf) > 0
                sLongString = Mid(sLine, i, InStr(i, sLine & vbCrLf, vbCrLf) - i)
                sLongString = Replace(sLongString, Chr(10), "")
                sLongString = Replace(sLongString, Chr(13), "")
                sLongString = Replace(sLongString, Chr(9), "")
                sLongString = Replace(sLongString, Chr(3), "")
                If nPageFooter > 0 Then
                    ReDim Preserve Lines(UBound(Lines) + 1)
                    Lines(UBound(Lines)) = sLongString
                Else
                    ReDim Preserve Lines(UBound(Lines) + 1)
                    Lines(UBound(Lines)) = sLongString
                End If
                i = InStr(i, sLine & vbCrLf, vbCrLf) + 1
            End While
            ' A non-empty body ends with CrLf, which yields one trailing empty entry; dropping it
            ' keeps UBound equal to the real line count.
            If sString <> "" Then
                ReDim Preserve Lines(UBound(Lines) - 1)
            End If
            ' Band line counts are taken again now that fields have been substituted.
            If sPageFooter = "" Then
                nFooter = 0
            Else
                nFooter = StrCount(sPageFooter, vbCrLf) + 1
            End If

            If sReportFooter = "" Then
                nReportFooter = 0
            Else
                nReportFooter = StrCount(sReportFooter, vbCrLf) + 1
            End If
            If sPageHead = "" Then
                nHeader = 0
            Else
                nHeader = StrCount(sPageHead, vbCrLf) + 1
            End If
            If sReportHeader = "" Then
                nReportHeader = 0
            Else
                nReportHeader = StrCount(sReportHeader, vbCrLf) + 1
            End If
            If sSUMTop = "" Then
                nSUMTop = 0
            Else
                nSUMTop = StrCount(sSUMTop, vbCrLf) + 1
            End If
            If sSUMLine = "" Then
                nSUM = 0
            Else
                nSUM = StrCount(sSUMLine, vbCrLf) + 1
            End If


            ' Only text that, with its footers, is longer than one page is broken up; shorter text
            ' goes to the single-page branch further down.
            If UBound(Lines) + nFooter + nReportFooter > nPageWidth Then
                ' Room left for body lines on a page once page header, page footer and both
                ' subtotal bands are taken; zero or less stops with a design error message.
                nVariableChar = nPageWidth - nHeader - nFooter - nSUMTop - nSUM
                If nVariableChar <= 0 Then
                    MsgBox("Tasarım hatalı! Satırlar için yer kalmamış. PageHeader ,PageFooter ve PageHeight i kontrol ediniz!")
                    Exit Sub
                End If
                i = 1
                nAdded = 1
                While i <= UBound(Lines)
                    ' A page closes when the lines still free on it equal the page footer plus
                    ' subtotal lines. Example: height 10, footer 1, subtotal 1: at i = 8 the
                    ' footer goes to 9 and the subtotal to 10, the next page starts at 11 with its
                    ' header, and the next break comes at i = 18. ArayaEkle inserts at i and
                    ' shifts later lines down; the first page's header was already placed when
                    ' sLine was built.
                    If (i + nFooter + nSUM) Mod (nPageWidth) = 0 Then
                        If sPageFooter <> "" Then

                            j = 1
                            If InStr(j, sPageFooter, vbCrLf) > 0 Then
                                ' Multi-line bands are inserted one line at a time, i moving onto
                                ' each inserted line so the next goes after it.
                                While InStr(j, sPageFooter & vbCrLf, vbCrLf) > 0
                                    sLongString = Mid(sPageFooter, j, InStr(j, sPageFooter & vbCrLf, vbCrLf) - j)
                                    i = i + 1

                                    sLine = sLongString
                                    Lines = ArayaEkle(Lines, i, sLine)
                                    j = InStr(j, sPageFooter & vbCrLf, vbCrLf) + 1
                                End While
                            Else
                                i = i + 1

                                sLine = sPageFooter
                                Lines = ArayaEkle(Lines, i, sLine)
                            End If

                        End If
                        If sSUMLine <> "" Then

                            sTekSatir = sSUMLine
                            ' The placeholder is replaced by the running total of buckets 0 to
                            ' nAdded with two decimals, so each page's subtotal includes all
                            ' earlier pages.
                            If InStr(sTekSatir, sPrintPageSubTotalCharVariable) > 0 Then

                                aSUM = 0
                                For i3 = 0 To nAdded
                                    aSUM = aSUM + mPrintPageSubTotal(i3)

                                Next
                                sTekSatir = Replace(sTekSatir, sPrintPageSubTotalCharVariable, Format(aSUM, "#,##0.00"))
                            End If
                            i = i + 1
                            Lines = ArayaEkle(Lines, i, sTekSatir)

                        End If
                        ' Header and carried total are added only if more lines follow, so the
                        ' last page gets no empty header block.
                        If i < UBound(Lines) Then
                            ' From here nAdded counts pages, starting at 1 for the first page.
                            nAdded = nAdded + 1
                            If sPageHead <> "" Then

                                j = 1
                                If InStr(j, sPageHead, vbCrLf) > 0 Then
                                    While InStr(j, sPageHead & vbCrLf, vbCrLf) > 0
                                        sLongString = Mid(sPageHead, j, InStr(j, sPageHead & vbCrLf, vbCrLf) - j)
                                        i = i + 1

                                        sLine = sLongString
                                        Lines = ArayaEkle(Lines, i, sLine)
                                        j = InStr(j, sPageHead & vbCrLf, vbCrLf) + 1
                                    End While
                                Else
                                    i = i + 1

                                    sLine = sPageHead
                                    Lines = ArayaEkle(Lines, i, sLine)
                                End If

                            End If
                            If sSUMTop <> "" Then
                                sGroupHeader = sSUMTop

                                If InStr(sGroupHeader, sPrintPageSubTotalCharVariable) > 0 Then
                                    aSUM = 0
                                    ' The carried total at the top of a page covers buckets 0 to
                                    ' i2; i2 normally becomes nAdded - 1, the pages already
                                    ' closed, and if it already had that value it moves one bucket
                                    ' further.
                                    If i2 <> nAdded - 1 Then
                                        i2 = nAdded - 1
                                    Else
                                        i2 = i2 + 1
                                    End If
                                    For i3 = 0 To i2
                                        aSUM = aSUM + mPrintPageSubTotal(i3)
                                    Next
                                    sGroupHeader = Replace(sGroupHeader, sPrintPageSubTotalCharVariable, Format(aSUM, "#,##0.00"))
                                End If

                                i = i + 1
                                Lines = ArayaEkle(Lines, i, sGroupHeader)
                            End If
                        End If
                    End If
                    i = i + 1
                End While
                ' Steps back so i points at the last line again.
                i = i - 1

                ' Mod binds tighter than minus, so this is the number of free lines on the last
                ' page, e.g. height 10 with 23 lines leaves 7. If report footer, page footer and
                ' subtotal fit, the report footer is appended; otherwise the page is filled with
                ' blank lines and closed with footer and subtotal, and the report footer goes on a
                ' new page under a repeated page header and carried total.
                If nPageWidth - UBound(Lines) Mod (nPageWidth) >= nReportFooter + nFooter + nSUM Then
                    If sReportFooter <> "" Then

                        j = 1
                        If InStr(j, sReportFooter, vbCrLf) > 0 Then
                            While InStr(j, sReportFooter & vbCrLf, vbCrLf) > 0
                                sLongString = Mid(sReportFooter, j, InStr(j, sReportFooter & vbCrLf, vbCrLf) - j)
                                i = i + 1

                                Lines = ArayaEkle(Lines, i, sLongString)
                                j = InStr(j, sReportFooter & vbCrLf, vbCrLf) + 1
                            End While
                        Else
                            i = i + 1

                            Lines = ArayaEkle(Lines, i, sReportFooter)
                        End If

                    End If
                Else
                    For j = 1 To nPageWidth - UBound(Lines) Mod (nPageWidth) - nFooter - nSUM
                        i = i + 1
                        Lines = ArayaEkle(Lines, i, vbCrLf)
                    Next
                    If sPageFooter <> "" Then

                        j = 1
                        If InStr(j, sPageFooter, vbCrLf) > 0 Then
                            While InStr(j, sPageFooter & vbCrLf, vbCrLf) > 0
                                sLongString = Mid(sPageFooter, j, InStr(j, sPageFooter & vbCrLf, vbCrLf) - j)
                                i = i + 1

                                Lines = ArayaEkle(Lines, i, sLongString)
                                j = InStr(j, sPageFooter & vbCrLf, vbCrLf) + 1
                            End While
                        Else
                            i = i + 1

                            Lines = ArayaEkle(Lines, i, sPageFooter)
                        End If

                    End If
                    If sSUMLine <> "" Then

                        sTekSatir = sSUMLine
                        If InStr(sTekSatir, sPrintPageSubTotalCharVariable) > 0 Then
                            aSUM = 0
                            For i3 = 0 To nAdded
                                aSUM = aSUM + mPrintPageSubTotal(i3)
                            Next
                            sTekSatir = Replace(sTekSatir, sPrintPageSubTotalCharVariable, Format(aSUM, "#,##0.00"))
                        End If
                        i = i + 1
                        Lines = ArayaEkle(Lines, i, sTekSatir)
                    End If
                    If sPageHead <> "" Then

                        j = 1
                        If InStr(j, sPageHead, vbCrLf) > 0 Then
                            While InStr(j, sPageHead & vbCrLf, vbCrLf) > 0
                                sLongString = Mid(sPageHead, j, InStr(j, sPageHead & vbCrLf, vbCrLf) - j)
                                i = i + 1

                                sLine = sLongString
                                Lines = ArayaEkle(Lines, i, sLine)
                                j = InStr(j, sPageHead & vbCrLf, vbCrLf) + 1
                            End While
                        Else
                            i = i + 1

                            sLine = sPageHead
                            Lines = ArayaEkle(Lines, i, sLine)
                        End If

                    End If
                    If sSUMTop <> "" Then
                        sGroupHeader = sSUMTop
                        If InStr(sGroupHeader, sPrintPageSubTotalCharVariable) > 0 Then
                            aSUM = 0
                            ' i2 still at -1 means no page break has set a carried total yet, so
                            ' the sum covers buckets 0 and 1.
                            If i2 = -1 Then
                                i2 = 1
                            Else
                                If i2 <> nAdded - 1 Then
                                    i2 = nAdded - 1
                                Else
                                    i2 = i2 + 1
                                End If
                            End If
                            For i3 = 0 To i2
                                aSUM = aSUM + mPrintPageSubTotal(i3)
                            Next
                            sGroupHeader = Replace(sGroupHeader, sPrintPageSubTotalCharVariable, Format(aSUM, "#,##0.00"))
                        End If
                        i = i + 1

                        Lines = ArayaEkle(Lines, i, sGroupHeader)

                    End If
                    If sReportFooter <> "" Then

                        j = 1
                        If InStr(j, sReportFooter, vbCrLf) > 0 Then
                            While InStr(j, sReportFooter & vbCrLf, vbCrLf) > 0
                                sLongString = Mid(sReportFooter, j, InStr(j, sReportFooter & vbCrLf, vbCrLf) - j)
                                i = i + 1

                                Lines = ArayaEkle(Lines, i, sLongString)
                                j = InStr(j, sReportFooter & vbCrLf, vbCrLf) + 1
                            End While
                        Else
                            i = i + 1

                            Lines = ArayaEkle(Lines, i, sReportFooter)
                        End If

                    End If
                    If sPageFooter <> "" Then

                        j = 1
                        If InStr(j, sPageFooter, vbCrLf) > 0 Then
                            While InStr(j, sPageFooter & vbCrLf, vbCrLf) > 0
                                sLongString = Mid(sPageFooter, j, InStr(j, sPageFooter & vbCrLf, vbCrLf) - j)
                                i = i + 1

                                Lines = ArayaEkle(Lines, i, sLongString)
                                j = InStr(j, sPageFooter & vbCrLf, vbCrLf) + 1
                            End While
                        Else
                            i = i + 1

                            Lines = ArayaEkle(Lines, i, sPageFooter)
                        End If

                    End If
                End If
                ' A partly filled last page is padded with blank lines so its page footer sits at
                ' the page's end; e.g. height 10, 3 lines on the last page, footer 1 and subtotal
                ' 1 give 10 - 3 - 1 - 1 = 5 blank lines.
                If UBound(Lines) Mod nPageWidth > 0 Then
                    For j = 1 To nPageWidth - UBound(Lines) Mod (nPageWidth) - nFooter - nSUM
                        i = i + 1
                        Lines = ArayaEkle(Lines, i, vbCrLf)
                    Next
                    If sPageFooter <> "" Then

                        j = 1
                        If InStr(j, sPageFooter, vbCrLf) > 0 Then
                            While InStr(j, sPageFooter & vbCrLf, vbCrLf) > 0
                                sLongString = Mid(sPageFooter, j, InStr(j, sPageFooter & vbCrLf, vbCrLf) - j)
                                i = i + 1

                                Lines = ArayaEkle(Lines, i, sLongString)
                                j = InStr(j, sPageFooter & vbCrLf, vbCrLf) + 1
                            End While
                        Else
                            i = i + 1

                            Lines = ArayaEkle(Lines, i, sPageFooter)
                        End If

                    End If
                End If
                ' Line breaks and control characters are removed because each line gets exactly
                ' one CrLf when pages are built; the vbCrLf padding entries turn into empty lines.
                For j = 1 To UBound(Lines)
                    Lines(j) = Replace(Lines(j), vbCrLf, "")
                    Lines(j) = Replace(Lines(j), vbCr, "")
                    Lines(j) = Replace(Lines(j), vbLf, "")
                    Lines(j) = Replace(Lines(j), vbTab, "")
                    Lines(j) = Replace(Lines(j), Chr(3), "")

                Next
                nSayfaNo = 1
                ' Page count is the line count divided by page height, rounded up: 23 lines at
                ' height 10 make 3 pages.
                If UBound(Lines) Mod (nPageWidth) = 0 Then
                    nNewPageRowMade = Fix(UBound(Lines) / nPageWidth)
                Else
                    nNewPageRowMade = Fix(UBound(Lines) / nPageWidth) + 1
                End If
                nSayfaNo = 1
                ' Page 1 is written into txtPrnData and each later page into a new text box from
                ' NewPage; page i takes Lines (i - 1) times height plus 1 through i times height.
                For i = 1 To nNewPageRowMade
                    If i > 1 Then
                        nSayfaNo = nSayfaNo + 1
                        ReDim Preserve Sayfalar(UBound(Sayfalar) + 1)
                        Sayfalar(UBound(Sayfalar)) = NewPage()
                    End If
                    For j = nPageWidth * (i - 1) + 1 To nPageWidth * i
                        If j <= UBound(Lines) Then
                            Sayfalar(i).Text = Sayfalar(i).Text & Lines(j) & vbCrLf

                            Sayfalar(i).Text = Replace(UCaseENG(Sayfalar(i).Text), Chr(221), "I")
                            Sayfalar(i).Text = Replace(Sayfalar(i).Text, "'", " ")
                        End If
                    Next
                Next
            Else

                ' Text that fits on one page is joined in band order: report header, page header,
                ' body, report footer, page footer, with blank lines for DetailCount minus the
                ' split line count when DetailCount is set.
                Me.txtPrnData.Text = ""
                If sReportHeader <> "" Then
                    txtPrnData.Text = txtPrnData.Text & sReportHeader & vbCrLf
                End If
                If sPageHead <> "" Then
                    txtPrnData.Text = txtPrnData.Text & sPageHead & vbCrLf
                End If
                txtPrnData.Text = txtPrnData.Text & sString
                If nDetailCount > 0 Then
                    For i = 1 To nDetailCount - UBound(Lines)
                        txtPrnData.Text = txtPrnData.Text & vbCrLf
                    Next
                End If
                If sReportFooter <> "" Then
                    txtPrnData.Text = txtPrnData.Text & sReportFooter & vbCrLf
                End If
                If sPageFooter <> "" Then
                    txtPrnData.Text = txtPrnData.Text & sPageFooter & vbCrLf
                End If
                txtPrnData.Text = UCaseENG(txtPrnData.Text)
                txtPrnData.Text = Replace(txtPrnData.Text, Chr(221), "I")
                txtPrnData.Text = Replace(txtPrnData.Text, "'", " ")
            End If
        Else
            ' Without a page height the bands are joined in order into txtPrnData, with no
            ' repeated page bands and no subtotal lines.
            Me.txtPrnData.Text = ""
            If sReportHeader <> "" Then
                txtPrnData.Text = txtPrnData.Text & sReportHeader & vbCrLf
            End If
            If sPageHead <> "" Then
                txtPrnData.Text = txtPrnData.Text & sPageHead & vbCrLf
            End If
            txtPrnData.Text = txtPrnData.Text & sString
            If sReportFooter <> "" Then
                txtPrnData.Text = txtPrnData.Text & sReportFooter & vbCrLf
            End If
            If sPageFooter <> "" Then
                txtPrnData.Text = txtPrnData.Text & sPageFooter & vbCrLf
            End If
            txtPrnData.Text = UCaseENG(txtPrnData.Text)
            txtPrnData.Text = Replace(txtPrnData.Text, Chr(221), "I")
            txtPrnData.Text = Replace(txtPrnData.Text, "'", " ")
        End If

        Exit Sub
handler:
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Inserts Value at Index and shifts later elements up one, returning the grown array. Callers
    ''' must assign the result, because ReDim Preserve builds a new array that the caller's variable
    ''' does not see. Example: {"", a, b} with Index 2 gives {"", a, Value, b}; an Index one past
    ''' the old upper bound appends.
    ''' </summary>
    Private Function ArayaEkle(ByVal Dizi() As String, ByVal Index As Long, ByVal Value As String) As String()
        Dim i As Long

        ReDim Preserve Dizi(UBound(Dizi) + 1)

        'Diziyi bir sağa kaydırırız (sondan başa doğru gideriz)
        For i = UBound(Dizi) To Index + 1 Step -1

            Dizi(i) = Dizi(i - 1)

        Next

        'Değeri ilgili yere atarız
        Dizi(Index) = Value

        ArayaEkle = Dizi

    End Function
    ''' <summary>
    ''' Counts occurrences of string2 in string1 by comparing a window at every 1-based start, so
    ''' overlapping matches count: "aaa" holds "aa" twice. If string1 is Nothing the error shows a
    ''' message and 0 is returned.
    ''' </summary>
    Public Function StrCount(ByVal string1 As String, ByVal string2 As String) As Long
        Dim s, p As Long
        On Error GoTo handler
        p = 0
        s = 0
        StrCount = 0
        While s <= string1.Length - string2.Length
            s = s + 1
            If Mid(string1, s, string2.Length) = string2 Then
                StrCount = StrCount + 1
            End If

        End While
        Exit Function
handler:
        MsgBox("(StrCount) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Fills one placeholder per defined field in a band with the current row's value, fitted to
    ''' the placeholder's width. A placeholder runs from the [ before F&lt;FieldNo&gt; to the next
    ''' ], brackets included, so "[F3    ]" is 8 characters and the value is cut or padded to 8.
    ''' Only the first placeholder of each field is replaced. Any unhandled error, such as a
    ''' FieldName the reader lacks, returns the text replaced so far.
    ''' </summary>
    Private Function ReplaceFields(ByVal sBand As String, ByVal rs_ As Object, ByVal Fields() As clsField, Optional ByVal bSUM As Boolean = False) As String
        Dim i, j As Long
        Dim bError As Boolean
        Dim nStart, nEnd As Integer
        Dim nSpaces As Integer
        Dim sReplace$
        Dim sOutputField As String
        Dim nTotal As Integer
        ' These locals hide the form's reader fields; which one is set follows the form's flags,
        ' not the actual type of rs_.
        Dim rs As SqlCeDataReader = Nothing
        Dim rsSQL As SqlDataReader = Nothing
        Dim nPageSubTotal As Double
        On Error GoTo handler
        If bSqlClient Then
            rsSQL = rs_
        End If
        If bSqlServerCe = True Then
            rs = rs_
        End If
        sReplace$ = sBand
        For i = 1 To UBound(Fields)
            With Fields(i)
                ' Fields with a FieldNo of 0 or less are skipped entirely.
                If .FieldNo > 0 Then
                    ' Burda istenilen alana rastlanıldı. iste bu alanı çekmeliyiz. işte burada
                    ' her zamanki yaptırılmayı yaptıryoruz
                    ' Mesela ; [F3,25]
                    ' Alanların etrafı aynı olaiblir. örneğin F3 yerine F33 olursa hata olur
                    ' bu nedenle işte bu döngü bu sorunu çözmektedir.
                    nTotal = 1
                    While (1 = 1)
                        nStart = InStr(nTotal, sReplace$, "F" & .FieldNo)
                        If (nStart > 0 And (nStart + Len("F" & .FieldNo) <= Len(sReplace$))) Then
                            If (IsNumeric(Mid$(sReplace$, nStart + Len("F" & .FieldNo), 1))) Then
                                nTotal = nStart + Len("F" & .FieldNo)
                                nStart = 0
                            Else
                                Exit While
                            End If
                        Else
                            Exit While
                        End If
                    End While
                    nEnd = 0
                    ' Walks back from the F to the nearest [; without one, nStart stays at the F.
                    ' nEnd is the first ] after it, and 0 when there is none, which leaves the
                    ' band unchanged for this field.
                    If (nStart > 0) Then
                        ' Baslangıc bulundu simdide bitis bulmamız gerekli.
                        ' bu bitis asla ']' karekterinden oncelikli sonra gelmiş olmalıdır.
                        For j = nStart To 1 Step -1
                            If Mid$(sReplace$, j, 1) = "[" Then
                                nStart = j
                                Exit For
                            End If
                        Next j
                        nEnd = InStr(nStart, sReplace$, "]")
                    End If
                    ' This first read sets bError when the value cannot be read or converted, and
                    ' with bSUM adds the subtotal field's value to the last bucket even if the
                    ' band has no placeholder for it. nPageSubTotal starts at 0 each call, so one
                    ' call adds just this row's value; a DBNull adds nothing.
                    bError = False
                    If bSqlClient Then
                        If Not IsDBNull(rsSQL.Item(.FieldName)) Then
                            On Error Resume Next
                            sOutputField = rsSQL.Item(.FieldName)
                            If .FieldNo = nPrintPageSubTotalFieldSourceNumber And bSUM = True Then
                                nPageSubTotal = nPageSubTotal + sOutputField
                                mPrintPageSubTotal(UBound(mPrintPageSubTotal)) = mPrintPageSubTotal(UBound(mPrintPageSubTotal)) + nPageSubTotal
                            End If
                            If Err.Number <> 0 Then
                                bError = True
                            End If
                            On Error GoTo handler
                        Else
                            sOutputField = ""
                        End If
                    End If
                    If bSqlServerCe Then
                        If Not IsDBNull(rs.Item(.FieldName)) Then
                            On Error Resume Next
                            sOutputField = rs.Item(.FieldName)
                            If .FieldNo = nPrintPageSubTotalFieldSourceNumber And bSUM = True Then
                                nPageSubTotal = nPageSubTotal + sOutputField
                                mPrintPageSubTotal(UBound(mPrintPageSubTotal)) = mPrintPageSubTotal(UBound(mPrintPageSubTotal)) + nPageSubTotal
                            End If
                            If Err.Number <> 0 Then
                                bError = True
                            End If
                            On Error GoTo handler
                        Else
                            sOutputField = ""
                        End If
                    End If
                    ' Replacement needs both brackets found and a clean first read; the value is
                    ' then read again as text for formatting.
                    If nStart > 0 And nEnd > 0 And bError = False Then


                        sOutputField = ""
                        If bSqlClient Then
                            If Not IsDBNull(rsSQL.Item(.FieldName)) Then
                                sOutputField = rsSQL.Item(.FieldName)
                            Else
                                sOutputField = ""
                            End If
                        End If
                        If bSqlServerCe Then
                            If Not IsDBNull(rs.Item(.FieldName)) Then
                                sOutputField = rs.Item(.FieldName)
                            Else
                                sOutputField = ""
                            End If
                        End If

                        If Trim(.OutputFormat) <> "" Then
                            ' NUMBER2WORD passes the value rounded to two decimals to YaziTura; an
                            ' empty or non-numeric value prints blank.
                            If .OutputFormat = "NUMBER2WORD" Then
                                If Not sOutputField = "" And IsNumeric(sOutputField) Then
                                    sOutputField = YaziTura(Math.Round(CDbl(sOutputField), 2))
                                Else
                                    sOutputField = ""
                                End If
                            Else
                                ' Other formats apply to numbers passing PRB_IsNumeric and to
                                ' dates later than 1999; any other value is printed unformatted.
                                If PRB_IsNumeric(sOutputField) Then
                                    If bSqlClient Then
                                        If Not sOutputField = "" Then
                                            sOutputField = Format(CDbl(rsSQL.Item(.FieldName)), .OutputFormat)
                                        End If
                                    End If
                                    If bSqlServerCe Then
                                        If Not sOutputField = "" Then
                                            sOutputField = Format(CDbl(rs.Item(.FieldName)), .OutputFormat)
                                        End If
                                    End If
                                ElseIf IsDate(sOutputField) Then
                                    On Error Resume Next
                                    If Year(CDate(sOutputField)) > 1999 Then
                                        If bSqlClient Then
                                            If Not sOutputField = "" Then
                                                sOutputField = Format(CDate(rsSQL.Item(.FieldName)), .OutputFormat)
                                            End If
                                        End If
                                        If bSqlServerCe Then
                                            If Not sOutputField = "" Then
                                                sOutputField = Format(CDate(rs.Item(.FieldName)), .OutputFormat)
                                            End If
                                        End If
                                    End If
                                    On Error GoTo handler
                                Else

                                End If
                            End If
                        End If
                        ' An empty value becomes 200 spaces, which the width step below cuts or
                        ' pads to the placeholder width, so the placeholder prints blank.
                        If sOutputField = "" Then
                            sOutputField = Space(200)
                        End If
                        If Len(sOutputField) > nEnd - nStart + 1 Then
                            sOutputField = Mid$(sOutputField, 1, nEnd - nStart + 1)
                        Else
                            If .Alingment = "Left" Then
                                sOutputField = sOutputField & Space$(nEnd - nStart + 1 - Len(sOutputField))
                            ElseIf .Alingment = "Right" Then
                                sOutputField = Space$(nEnd - nStart + 1 - Len(sOutputField)) & sOutputField
                            Else
                                ' Any alignment other than Left or Right centres, with the odd
                                ' space on the right: width 8 and "ABC" give 2 spaces, ABC, then 3
                                ' spaces.
                                nSpaces = (nEnd - nStart + 1 - Len(sOutputField)) \ 2
                                sOutputField = Space$(nSpaces) & sOutputField & Space$(nEnd - nStart + 1 - Len(sOutputField) - nSpaces)
                            End If
                        End If

                        ' Bu işlemleri hemen burada halletmeliyizki
                        If nStart > 1 Then
                            ' The value replaces the whole span from [ to ]; since it was fitted
                            ' to the span width, columns after it keep their positions.
                            sReplace$ = Mid$(sReplace$, 1, nStart - 1) & sOutputField & Mid$(sReplace$, nEnd + 1, Len(sReplace$) - nEnd)
                        ElseIf (nStart > 0) Then
                            sReplace$ = sOutputField & Mid$(sReplace$, nEnd + 1, Len(sReplace$) - nEnd)
                        End If
                    End If
                End If
            End With

        Next i
        ReplaceFields = sReplace$
        Exit Function
handler:
        ReplaceFields = sReplace$
        Exit Function
    End Function

    ''' <summary>
    ''' Records Cancel in Result and closes the form, which ends the ShowDialog call in the entry
    ''' method.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If chkPrintDelay.Checked Then
            SaveSetting("chkPrintDelay", "1")
        Else
            SaveSetting("chkPrintDelay", "0")
        End If
        Me.Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Accepts only values IsNumeric accepts that hold at most one dot or comma in total, so "12.5"
    ''' passes but "1,234.5" does not and gets no number formatting.
    ''' </summary>
    Private Function PRB_IsNumeric(ByVal text As Object) As Boolean
        On Error GoTo handler
        Dim i As Long
        Dim dotCount As Long = 0
        Dim sText As String

        PRB_IsNumeric = False

        If Not IsNumeric(text) Then
            Exit Function
        End If

        sText = CStr(text)
        For i = 1 To sText.Length
            If Mid(sText, i, 1) = "." Or Mid(sText, i, 1) = "," Then
                dotCount = dotCount + 1
            End If
        Next

        If dotCount > 1 Then
            Exit Function
        End If

        PRB_IsNumeric = True

        Exit Function
handler:
        MsgBox("(PRB_IsNumeric) Error:" & Err.Number & "-" & Err.Description)
        PRB_IsNumeric = False
        Exit Function
    End Function
    ''' <summary>
    ''' Joins the text of every TextBox on every tab page in tab order, with nothing between pages,
    ''' and sends it as one job. Entry methods also call this directly with Nothing arguments when
    ''' no preview is wanted.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        On Error GoTo handler
        Dim i As Integer
        Dim page As Object
        Dim sText As String

        For i = 0 To TabControl1.TabPages.Count - 1
            For Each page In TabControl1.TabPages(i).Controls
                If TypeOf page Is TextBox Then
                    ' sText starts as Nothing, which string concatenation treats as empty.
                    sText += CType(page, TextBox).Text
                End If
            Next

        Next

        PrintTextPage(sText)
        Exit Sub
handler:
        MsgBox("Error:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Adds a tab page titled with its page number, holding a text box shaped like txtPrnData and a
    ''' button that prints only that page through cmdTekSayfaYazdir_Click, and returns the text box
    ''' for LoadForm to fill. It also relabels the main print button for printing all pages and
    ''' shows the single-page button.
    ''' </summary>
    Private Function NewPage() As TextBox
        On Error GoTo handler
        Dim NewBaseTabPage As New TabPage
        Dim newTextBox As New TextBox
        Dim newButton As New Button
        Dim args As New System.EventArgs
        Me.cmdPrint.Text = "Tümünü Yazdır"
        Me.cmdTekSayfaYazdir.Visible = True
        Me.cmdTekSayfaYazdir.Text = "Sayfa 1 Yaz"
        AddHandler newButton.Click, AddressOf cmdTekSayfaYazdir_Click
        newTextBox.Location = txtPrnData.Location
        newTextBox.Size = txtPrnData.Size
        newTextBox.Multiline = True
        newTextBox.ScrollBars = ScrollBars.Both
        newTextBox.Font = txtPrnData.Font
        newTextBox.WordWrap = False
        ' The count is read before the page is added, so with one existing tab the new page is
        ' numbered 2.
        NewBaseTabPage.Text = "Sayfa " & TabControl1.TabPages.Count + 1
        newButton.Text = "Sayfa " & TabControl1.TabPages.Count + 1 & " Yaz"
        NewBaseTabPage.Controls.Add(newTextBox)
        NewBaseTabPage.Controls.Add(newButton)
        newButton.Location = cmdTekSayfaYazdir.Location
        newButton.Size = cmdTekSayfaYazdir.Size
        newButton.Parent = NewBaseTabPage


        Me.TabControl1.TabPages.Add(NewBaseTabPage)
        Return newTextBox
handler:
        MsgBox("(NewPage) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Load runs inside ShowDialog, after PrintTest or the FormPrint overloads have set
    ''' cboCOMPORT.Text; the saved PrinterPort setting fills it only where none was set. The delay
    ''' choice is saved only by Cancel.
    ''' </summary>
    Private Sub frmPrintPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If GetSetting("chkPrintDelay", "") = "1" Then
            chkPrintDelay.Checked = True
        Else
            chkPrintDelay.Checked = False
        End If
        If cboCOMPORT.Text = "" Then cboCOMPORT.Text = GetSetting("PrinterPort", "")
    End Sub
    ''' <summary>
    ''' Adds up to two "address,port" entries from the global printer settings and selects the
    ''' first; PrintTextPage later splits the selected text at the comma. Entries are appended, so a
    ''' second call on the same form lists them again.
    ''' </summary>
    Private Sub LoadComboPrinterIP()
        On Error GoTo handler
        If glb_PrinterIP <> "" Then
            Me.cboPrinterIP.Items.Add(glb_PrinterIP & "," & glb_PrinterIPPortNo)
        End If
        If glb_PrinterIP2 <> "" Then
            Me.cboPrinterIP.Items.Add(glb_PrinterIP2 & "," & glb_PrinterIPPortNo2)
        End If
        If Me.cboPrinterIP.Items.Count > 0 Then
            Me.cboPrinterIP.SelectedIndex = 0
        End If
        Exit Sub
handler:
        MsgBox("(LoadComboPrinterIP) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sends text to the target PrnUse names: IP sends it once per copy through ClientClass, COM
    ''' turns it into bytes and writes them to the serial port once per copy, and any other mode
    ''' writes a text file and closes the form with Result Ok. Start and end codes are wrapped
    ''' around the text for IP and COM only.
    ''' </summary>
    Private Sub PrintTextPage(ByVal sText As String)
        Dim BaslangicChari, BitisChari As String
        On Error GoTo handler
        ' Pipes count as separators by becoming commas. A trailing comma is then ensured so Split
        ' always ends with an empty item, which stops the While; e.g. "2|3" becomes "2,3," and
        ' yields the characters with codes 2 and 3. Non-numeric items are skipped, and an empty
        ' item in the middle ends parsing early.
        sInsertPageStartChr = Replace(sInsertPageStartChr, "|", ",")
        sInsertPageEndChr = Replace(sInsertPageEndChr, "|", ",")
        Dim i As Long
        Dim j As Long
        Dim CommDev As CFPrinting2.CommDevice = Nothing
        If sInsertPageStartChr <> "" Then
            If Mid(sInsertPageStartChr, sInsertPageStartChr.Length, 1) <> "," Then
                sInsertPageStartChr = sInsertPageStartChr & ","
            End If
            i = 0
            While Split(sInsertPageStartChr, ",")(i) <> ""
                If IsNumeric(Split(sInsertPageStartChr, ",")(i)) Then
                    BaslangicChari = BaslangicChari & Chr(CInt(Split(sInsertPageStartChr, ",")(i)))
                End If
                i = i + 1
            End While
        End If
        If sInsertPageEndChr <> "" Then
            If Mid(sInsertPageEndChr, sInsertPageEndChr.Length, 1) <> "," Then
                sInsertPageEndChr = sInsertPageEndChr & ","
            End If
            i = 0
            While Split(sInsertPageEndChr, ",")(i) <> ""
                If IsNumeric(Split(sInsertPageEndChr, ",")(i)) Then
                    BitisChari = BitisChari & Chr(CInt(Split(sInsertPageEndChr, ",")(i)))
                End If
                i = i + 1
            End While
        End If
        If PrnUse = "IP" Then
            ' Address and port come from the combo text at print time, so a choice made in the
            ' preview wins over the globals; text without a comma raises an error and shows the
            ' message.
            sHandle = Split(cboPrinterIP.Text, ",")(0)
            nHandle = Split(cboPrinterIP.Text, ",")(1)
            ' NumericUpDown1 sets the number of copies; each copy uses a new client.
            For i = 1 To Convert.ToInt64(NumericUpDown1.Value)
                Dim MyClient As New ClientClass
                MyClient.SendMessage(sHandle, nHandle, BaslangicChari & sText & BitisChari)
                MyClient = Nothing
                GC.Collect()

            Next
            Exit Sub
        End If
        If PrnUse = "COM" Then
            ' The port comes from the combo at print time and gets a trailing colon; the baud rate
            ' stays nHandle.
            sCOM_Port = cboCOMPORT.Text

            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle = sHandle + ":"
            End If
            If Mid(sCOM_Port, sCOM_Port.Length, 1) <> ":" Then
                sCOM_Port = sCOM_Port + ":"
            End If

            Dim Bytes() As Byte
            Dim BytesCount As Int64
            CommDev = New CFPrinting2.CommDevice(Convert.ToUInt32(nHandle))

            ' Whitespace-only text sends nothing and leaves the port unopened.
            If Trim(sText) = "" Then Exit Sub

            CommDev.Port = sCOM_Port
            CommDev.Init()
            BytesCount = 0
            If BaslangicChari <> "" Then
                BytesCount += BaslangicChari.ToCharArray.Length
            End If
            If sText <> "" Then
                BytesCount += sText.ToCharArray.Length
            End If
            If BitisChari <> "" Then
                BytesCount += BitisChari.ToCharArray.Length
            End If
            If BytesCount = 0 Then Exit Sub
            ReDim Bytes(BytesCount)
            BytesCount = 0
            If BaslangicChari <> "" Then
                For i = 0 To BaslangicChari.ToCharArray.Length - 1
                    ' Convert.ToByte takes the character code, so a character above 255 throws
                    ' OverflowException and goes to the handler, which closes the port.
                    Bytes(BytesCount) = System.Convert.ToByte(BaslangicChari.Substring(i).ToCharArray()(0))
                    BytesCount += 1
                Next
            End If
            If sText <> "" Then
                For i = 0 To sText.ToCharArray.Length - 1
                    Bytes(BytesCount) = System.Convert.ToByte(sText.Substring(i).ToCharArray()(0))
                    BytesCount += 1
                Next
            End If
            If BitisChari <> "" Then
                For i = 0 To BitisChari.ToCharArray.Length - 1
                    Bytes(BytesCount) = System.Convert.ToByte(BitisChari.Substring(i).ToCharArray()(0))
                    BytesCount += 1
                Next
            End If
            For i = 1 To Convert.ToInt64(NumericUpDown1.Value)
                ' With the delay option each byte is sent alone with DoEvents between bytes so the
                ' form keeps responding; otherwise the whole array goes in one call.
                If chkPrintDelay.Checked = False Then
                    CommDev.SendByteArray(Bytes)
                Else
                    For j = 0 To Bytes.Length - 1
                        CommDev.Send(Bytes(j))
                        Application.DoEvents()
                    Next
                End If
                If bPageFeed = True Then
                    CommDev.Send(12)
                End If
            Next
            CommDev.ClosePort()
            CommDev.Dispose()
        Else
            Dim sDirectory As String
            Dim sFileName As String
            ' The file branch writes under a fixed folder below My Documents, created when
            ' missing.
            sDirectory = "\My Documents\PelleTor Print"
            If Not System.IO.Directory.Exists(sDirectory) Then
                System.IO.Directory.CreateDirectory(sDirectory)
            End If

            If sHandle = "TEST" Then
                sFileName = sDirectory & "\TESTPAGE.txt"
            Else
                ' File names use the design name and the time to the second, so two prints within
                ' the same second overwrite each other.
                sFileName = sDirectory & "\" & sXMLDesignName & "-" & Format(Now, "yyyy-MM-dd_HH-mm-ss") & ".txt"
            End If


            Dim outstream As System.IO.StreamWriter = System.IO.File.CreateText(sFileName)

            outstream.Write(sText)

            outstream.Close()
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
        Exit Sub
handler:
        ' On error the serial device, if it was created, is closed and disposed before the
        ' message.
        If CommDev IsNot Nothing Then
            CommDev.ClosePort()
            CommDev.Dispose()
        End If
        MsgBox("(PrintTextPage) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Prints only the text boxes that share the clicked button's parent, which for buttons made by
    ''' NewPage is their own tab page.
    ''' </summary>
    Private Sub cmdTekSayfaYazdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTekSayfaYazdir.Click
        Dim page As Object = New Object
        For Each page In CType(sender, Button).Parent.Controls
            If TypeOf page Is TextBox Then
                PrintTextPage(CType(page, TextBox).Text)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads a fixed test page into txtPrnData and always opens the preview, using the handle, port
    ''' or baud value and mode given by the caller instead of the global settings. For IP the single
    ''' address goes into the combo as "address,port"; for COM the port gets a trailing colon.
    ''' </summary>
    Public Sub PrintTest(ByVal sHandle_ As String, ByVal nHandle_ As Long, Optional ByVal PrnUse_ As String = "COM")
        On Error GoTo handler
        sHandle = sHandle_
        nHandle = nHandle_
        PrnUse = PrnUse_
        If PrnUse <> "IP" Then

        Else
            If sHandle <> "" Then
                Me.cboPrinterIP.Items.Add(sHandle & "," & nHandle)
            End If
            If Me.cboPrinterIP.Items.Count > 0 Then
                Me.cboPrinterIP.SelectedIndex = 0
            End If
            cboPrinterIP.Visible = True
        End If
        If PrnUse = "COM" Then
            cboCOMPORT.Text = sHandle
            cboCOMPORT.Visible = True
        End If
        ' The empty check comes after the combos are filled but before the colon step, where Mid
        ' would raise an error on an empty string.
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", vbInformation)
            Exit Sub
        End If

        If PrnUse = "COM" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle = sHandle + ":"
            End If
        Else

        End If
        ' Fixed content: three greeting lines, three lines of 40 digits and the alphabet in both
        ' cases, between a start and an end line.
        With Me.txtPrnData
            .Text = "-----  PELLETOR PRINTER TEST PAGE  -------" & vbCrLf
            .Text = .Text & "HELLO WORLD!" & vbCrLf
            .Text = .Text & "HELLO WORLD!" & vbCrLf
            .Text = .Text & "HELLO WORLD!" & vbCrLf
            .Text = .Text & "1234567890123456789012345678901234567890" & vbCrLf
            .Text = .Text & "1234567890123456789012345678901234567890" & vbCrLf
            .Text = .Text & "1234567890123456789012345678901234567890" & vbCrLf
            .Text = .Text & "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & vbCrLf
            .Text = .Text & "abcdefghijklmnopqrstuvwxyz" & vbCrLf
            .Text = .Text & "----END OF PELLETOR PRINTER TEST PAGE ----" & vbCrLf


        End With

        Me.ShowDialog()

        Exit Sub
handler:
        MsgBox("(PrintTest) Error:" & Err.Number & "-" & Err.Description)
    End Sub

End Class
