Imports System.IO
Imports System.Net.Sockets
Imports MySql.Data.MySqlClient

''' <summary>
''' What every form shares: the signed-in user, number formats, opening and closing forms, error
''' reporting, the database connection, grid binding, Excel export and the licence check.
''' </summary>
Public Module modCommon

#Region "Constant/Enumerator(s)"

    ''' <summary>
    ''' Passed as the module name to Show_ErrorMessage, so errors logged from this module are tagged
    ''' with it.
    ''' </summary>
    Private Const _ModuleName As String = "modCommon"
    ''' <summary>
    ''' The leading backslash is needed because the name is joined to Application.StartupPath by
    ''' plain concatenation, and that path ends without a separator.
    ''' </summary>
    Private Const _SqlScriptFile As String = "\Zaldarix.sql"

    ''' <summary>The element names of config.xml and license.xml.</summary>
    Public Enum _XmlFields
        ''' <summary>
        ''' Callers use each member's ToString, which gives the member's name, as the element to
        ''' read, so renaming a member changes the element looked up.
        ''' </summary>
        serverip
        portno
        dbname
        userid
        userpwd
    End Enum

#End Region 'Constant/Enumerator(s)

#Region "Public Variable(s)"

    ''' <summary>
    ''' Stays Nothing until it is set outside this module; the licence check writes to it only when
    ''' it is not Nothing.
    ''' </summary>
    Public pUser As zalneDor.GstDiagToolUsers = Nothing
    ''' <summary>
    ''' For example, 1234567.891 formats as "1,234,567.89" with the culture's group and decimal
    ''' separators.
    ''' </summary>
    Public pFormatDecimal As String = "#,##0.00"
    Public pFormatInteger As String = "#,##0"

#End Region 'Public Variable(s)

#Region "Form(s)"

    ''' <summary>Creates the form into the caller's variable and shows it.</summary>
    Public Sub Form_Init(Of T As {Form, New})(ByRef aForm As T, ByVal aShowDialog As Boolean)
        ' The New constraint lets this create any form type, and ByRef leaves the instance in the
        ' caller's variable so Form_Dispose can release it later.
        aForm = New T
        Form_Show(aForm, aShowDialog)
    End Sub

    Public Sub Form_Init(ByRef aForm As frmUserInfo, ByVal aRowId As Integer, ByVal aShowDialog As Boolean)
        aForm = New frmUserInfo
        ' The row id is set before Form_Show, because with ShowDialog nothing after that call runs
        ' until the form is closed.
        aForm.SetRowId(aRowId)
        Form_Show(aForm, aShowDialog)
    End Sub

    Public Sub Form_Init(ByRef aForm As frmGafInfo, ByVal aFileId As Integer, ByVal aShowDialog As Boolean)
        aForm = New frmGafInfo
        aForm.SetFileId(aFileId)
        Form_Show(aForm, aShowDialog)
    End Sub

    Public Sub Form_Init(ByRef aForm As frmDoubleEntry, ByVal aFileId As Integer, ByVal aRecordType As Integer, ByVal aShowDialog As Boolean)
        aForm = New frmDoubleEntry
        aForm.SetProperty(aFileId, aRecordType)
        Form_Show(aForm, aShowDialog)
    End Sub

    Public Sub Form_Init(ByRef aForm As frmGafSummary, ByVal aFileId As Integer, ByVal aSection As String, ByVal aAmount As String, ByVal aShowDialog As Boolean)
        aForm = New frmGafSummary
        aForm.SetProperty(aFileId, aSection, aAmount)
        Form_Show(aForm, aShowDialog)
    End Sub

    Public Sub Form_Init(ByRef aForm As frmGafDetails, ByVal aFileId As Integer, ByVal aSection As String, ByVal aTaxCode As String, ByVal aAmount As String, ByVal aShowDialog As Boolean)
        aForm = New frmGafDetails
        aForm.SetProperty(aFileId, aSection, aTaxCode, aAmount)
        Form_Show(aForm, aShowDialog)
    End Sub

    Private Sub Form_Show(ByVal aForm As Form, ByVal aShowDialog As Boolean)
        If aShowDialog Then
            ' ShowDialog blocks until the form closes, so Form_Init returns only then; Show
            ' returns at once and leaves the form open.
            aForm.ShowDialog()
        Else
            aForm.Show()
        End If
    End Sub

    Public Sub Form_Dispose(Of T As Form)(ByRef aForm As T)
        If aForm IsNot Nothing Then
            ' Skips Dispose for a form that is already disposed, and clearing the caller's
            ' variable makes a second call do nothing.
            If Not aForm.IsDisposed Then aForm.Dispose()
            aForm = Nothing
        End If
    End Sub

#End Region 'Form(s)

#Region "Error(s)"

    ''' <summary>
    ''' Logs the error to the daily error log; aLogOnly True (a failure that is not fatal) shows no
    ''' message.
    ''' </summary>
    Public Sub Show_ErrorMessage(ByVal aModuleName As String, ByVal aProcedureName As String, ByVal aEx As Exception, ByVal aLogOnly As Boolean)
        ' A failure while logging is swallowed, so the message box below still shows the original
        ' error.
        Try
            Dim oLog As New lormeVio.ErrorLogging
            oLog.WriteErrorLog(aModuleName, aProcedureName, Application.ProductVersion, aEx)
        Catch ex As Exception
        End Try

        If Not aLogOnly Then
            MessageBox.Show(String.Format("{0}{1}{1}Module: {2}{1}Procedure: {3}", aEx.Message, vbNewLine, aModuleName, aProcedureName),
                            "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region 'Error(s)

#Region "Database"

    ''' <summary>
    ''' Opens a connection from the given string, or from config.xml when it is Nothing (the stored
    ''' password decrypted). Returns False when the server cannot be reached; aRaiseError True logs why.
    ''' </summary>
    Public Function EstablishMySqlConnection(ByRef aCnn As MySqlConnection, ByVal aConnString As String, ByVal aRaiseError As Boolean) As Boolean
        Dim cPwd As String = Nothing
        Try
            If aConnString Is Nothing Then
                cPwd = ReadConfigXML(_XmlFields.userpwd.ToString)
                ' An empty stored password skips decryption and goes into the string as an empty
                ' Pwd.
                If cPwd <> String.Empty Then
                    Dim oDecrypt As New zaldarixCrypt.Decrypt
                    oDecrypt.StartDecryption(cPwd)
                    cPwd = oDecrypt.DecryptedValue
                End If
                aConnString = String.Format("Server={0};Port={1};Database={2};Uid={3};Pwd={4};",
                                            ReadConfigXML(_XmlFields.serverip.ToString), ReadConfigXML(_XmlFields.portno.ToString),
                                            ReadConfigXML(_XmlFields.dbname.ToString), ReadConfigXML(_XmlFields.userid.ToString), cPwd)
            End If
            aCnn = New MySqlConnection(aConnString)
            aCnn.Open()
            Return True

        Catch ex As Exception
            If aRaiseError Then Show_ErrorMessage(_ModuleName, "EstablishMySqlConnection", ex, True)
            ' Disposes whatever aCnn holds and sets it to Nothing, so after a False result the
            ' caller's variable is Nothing.
            MysqlConnection_Dispose(aCnn)
            Return False
        Finally
            cPwd = Nothing
        End Try
    End Function

    Public Sub MysqlConnection_Dispose(ByRef aCnn As MySqlConnection)
        If aCnn IsNot Nothing Then
            aCnn.Dispose()
            aCnn = Nothing
        End If
    End Sub

    Public Sub MysqlTransaction_Rollback(ByRef aTrx As MySqlTransaction)
        ' Does nothing for Nothing or for a transaction with no connection, so it can be called on
        ' any cleanup path.
        If aTrx IsNot Nothing AndAlso aTrx.Connection IsNot Nothing Then aTrx.Rollback()
    End Sub

    Public Sub MysqlTransaction_Dispose(ByRef aTrx As MySqlTransaction)
        ' Call MysqlTransaction_Rollback first when needed, because this sets the variable to
        ' Nothing and a later rollback would then be skipped.
        If aTrx IsNot Nothing Then
            aTrx.Dispose()
            aTrx = Nothing
        End If
    End Sub

    ''' <summary>aClear False keeps the tables' rows, which a grid may still be bound to.</summary>
    Public Sub DataSet_Dispose(ByRef aDS As DataSet, ByVal aClear As Boolean)
        If aDS IsNot Nothing Then
            ' Clear runs before Dispose so the tables lose their rows.
            If aClear Then aDS.Clear()
            aDS.Dispose()
            aDS = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs the program's SQL script (beside the exe) on a connection to the server's "mysql"
    ''' schema: it creates the database, its tables, procedures and seed data.
    ''' </summary>
    Public Sub ExecuteSqlScriptUpdate(ByRef aCnn As MySqlConnection, ByVal aCreateDatabase As Boolean)
        Dim oScript As MySqlScript = Nothing
        Try
            ' The whole file is read into memory and run as one script; a missing file or a
            ' failing statement ends in the Throw below.
            oScript = New MySqlScript(aCnn, File.ReadAllText(Application.StartupPath & _SqlScriptFile))
            oScript.Execute()
        Catch ex As Exception
            ' Callers get a plain Exception with the same message and inner exception, not the
            ' original exception type.
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

#End Region 'Database

#Region "DataGridView"

    Public Sub DataColumn_ReadOnly(ByRef aDS As DataSet, ByVal aReadOnly As Boolean)
        For Each oTable As DataTable In aDS.Tables
            For Each oColumn As DataColumn In oTable.Columns
                oColumn.ReadOnly = aReadOnly
            Next
        Next
    End Sub

    ''' <summary>Binds the grid to the first table, one text column a field in the table's order.</summary>
    Public Sub DataGridView_Initialize(ByRef aDataGridView As DataGridView, ByRef aDS As DataSet)
        With aDataGridView
            ' With AutoGenerateColumns off, only the columns added in the loop appear; unbinding
            ' first drops the old columns before the new set is built.
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            .DataSource = Nothing
            .Columns.Clear()
            ' Needs at least one table, since Tables(0) fails on an empty DataSet; each column is
            ' named after its field so later code can find it by name.
            For Each oColumn As DataColumn In aDS.Tables(0).Columns
                .Columns.Add(New DataGridViewTextBoxColumn With {.Name = oColumn.ColumnName, .DataPropertyName = oColumn.ColumnName, .HeaderText = oColumn.ColumnName})
            Next
            ' The binding is set only after the columns exist, so each column binds through its
            ' DataPropertyName.
            .DataSource = aDS.Tables(0)
        End With
    End Sub

    Public Sub DataGridView_SetColumnProperty(ByRef aDataGridView As DataGridView, ByVal aIndex As Integer, ByVal aDataPropertyName As String, ByVal aHeaderText As String,
                                              ByVal aVisible As Boolean, ByVal aReadOnly As Boolean, ByVal aFrozen As Boolean, ByVal aWrapText As Boolean)
        ' aIndex is the position in the grid's Columns collection, so an out-of-range index
        ' throws.
        With aDataGridView.Columns(aIndex)
            .DataPropertyName = aDataPropertyName
            .HeaderText = aHeaderText
            .Visible = aVisible
            .ReadOnly = aReadOnly
            .Frozen = aFrozen
            .DefaultCellStyle.WrapMode = If(aWrapText, DataGridViewTriState.True, DataGridViewTriState.False)
        End With
    End Sub

#End Region 'DataGridView

#Region "Export"

    ''' <summary>Asks where to save, then writes the rows the grid shows to an Excel file.</summary>
    Public Sub ExportToExcelFile(ByVal aGridView As DevExpress.XtraGrid.Views.Grid.GridView, ByVal aBaseName As String, ByVal aAddTimeStamp As Boolean)
        ' With aAddTimeStamp, the name gets a dash, the date as year-month-day, a dash and the
        ' time as 24-hour hours-minutes-seconds, so repeated exports get distinct names.
        Dim cFile As String = AskExcelFileName(If(aAddTimeStamp, aBaseName & "-" & Now.ToString("yyyyMMdd-HHmmss"), aBaseName))
        ' Nothing means the user cancelled, so nothing is written and no message is shown.
        If cFile IsNot Nothing Then
            aGridView.ExportToXlsx(cFile)
            ShowExportDone(cFile)
        End If
    End Sub

    Public Sub ExportToExcelFile(ByVal aPivotGrid As DevExpress.XtraPivotGrid.PivotGridControl, ByVal aBaseName As String)
        Dim cFile As String = AskExcelFileName(aBaseName)
        If cFile IsNot Nothing Then
            aPivotGrid.ExportToXlsx(cFile)
            ShowExportDone(cFile)
        End If
    End Sub

    Private Function AskExcelFileName(ByVal aBaseName As String) As String
        Using oDialog As New SaveFileDialog With {.FileName = aBaseName & ".xlsx", .Filter = "Excel Workbook (*.xlsx)|*.xlsx", .DefaultExt = "xlsx"}
            ' Returning inside Using still disposes the dialog.
            If oDialog.ShowDialog() = DialogResult.OK Then Return oDialog.FileName
        End Using
        Return Nothing
    End Function

    Private Sub ShowExportDone(ByVal aFile As String)
        MessageBox.Show(String.Format("The data has been exported to {0}.", aFile), "Export Done!", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region 'Export

#Region "License"

    ''' <summary>
    ''' Asks the licence server (from license.xml when aUseSavedSettings, else the address given)
    ''' for a licence. 1 = granted, and its number is kept in pUser; 0 = refused; -1 = no answer.
    ''' </summary>
    Public Function ValidateSageProductLicense(ByVal aUseSavedSettings As Boolean, ByVal aServerIp As String, ByVal aPortNo As String) As Integer
        Dim cAnswer As String = Nothing
        Try
            If aUseSavedSettings Then
                aServerIp = ReadLicenseXML(_XmlFields.serverip.ToString)
                aPortNo = ReadLicenseXML(_XmlFields.portno.ToString)
            End If
            Using oClient As New TcpClient
                ' A connection not made within five seconds returns -1, and the Using still
                ' disposes the client; a port that CInt cannot convert throws and also ends as -1
                ' in the Catch.
                If Not oClient.ConnectAsync(aServerIp, CInt(aPortNo)).Wait(5000) Then Return -1
                ' Without this timeout ReadLine could wait forever; with it, a silent server
                ' raises an exception after five seconds and the result is -1.
                oClient.ReceiveTimeout = 5000
                ' Both wrap the same network stream, and disposing them closes it before the
                ' client is disposed.
                Using oWriter As New StreamWriter(oClient.GetStream), oReader As New StreamReader(oClient.GetStream)
                    oWriter.WriteLine("LICENSE " & Application.ProductName)
                    ' StreamWriter buffers its output, so without Flush the request might not be
                    ' sent while ReadLine waits for the reply.
                    oWriter.Flush()
                    cAnswer = oReader.ReadLine()
                End Using
            End Using
            ' ReadLine gives Nothing when the server closes the stream without replying, which
            ' returns 0, not -1. "GRANTED " is 8 characters, so a reply of "GRANTED  AB12 " gives
            ' " AB12 " from Substring(8) and "AB12" after Trim.
            If cAnswer IsNot Nothing AndAlso cAnswer.StartsWith("GRANTED ") Then
                If pUser IsNot Nothing Then pUser.LicenseNumber = cAnswer.Substring(8).Trim
                Return 1
            End If
            Return 0

        Catch ex As Exception
            ' Log only, with no message box, so callers decide what to show for -1.
            Show_ErrorMessage(_ModuleName, "ValidateSageProductLicense", ex, True)
            Return -1
        End Try
    End Function

#End Region 'License

End Module
