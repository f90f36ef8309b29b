' Lists audit files stored in the database on a grid, filtered by file name, company name and
' software version. Load, the Refresh button and the return from a new-file entry all go through
' ExecuteRefresh, which fetches rows with DataSetGet and binds them with BindDataGridView.
' Double-clicking a row or pressing New leads to ExecuteNew, which opens frmGafInfo. Helper
' methods rethrow their errors, so the event handlers show them through Show_ErrorMessage.
Imports MySql.Data.MySqlClient
Imports rennoVex

Public Class frmGafList

#Region "Class Parameters Declaration"
    Private Const _ModuleName As String = "frmGafList"
#End Region ' Class Parameters Declaration

#Region "Class Method"
    ''' <summary>
    ''' Wires all four buttons to the shared Button_Click, which tells them apart by control Name,
    ''' and wires the grid double-click. Errors here are shown rather than thrown, so the form can
    ''' still be constructed.
    ''' </summary>
    Public Sub New()
        Dim strMethodName As String = Nothing
        strMethodName = "New"

        Try
            InitializeComponent()

            AddHandler btnClose.Click, AddressOf Button_Click
            AddHandler btnNew.Click, AddressOf Button_Click
            AddHandler btnRefresh.Click, AddressOf Button_Click
            AddHandler btnReset.Click, AddressOf Button_Click

            AddHandler dgvGAFs.CellDoubleClick, AddressOf DataGridView_CellDoubleClick

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, strMethodName, ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the title and images first and then loads the grid. The rows load only when a
    ''' connection can be opened, and that connection is released in Finally on every path.
    ''' </summary>
    Private Sub frmGafList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMethodName As String = "frmGafList_Load"
        Dim myConnection As MySqlConnection = Nothing

        Try
            ScreenInit()

            If EstablishMySqlConnection(myConnection, Nothing, False) Then
                ExecuteRefresh(myConnection)
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, strMethodName, ex, False)
        Finally
            strMethodName = Nothing
            MysqlConnection_Dispose(myConnection)
        End Try
    End Sub

    ''' <summary>
    ''' aFileId is the rowId of the selected row, or 0 when New is pressed. Nothing happens unless
    ''' the license check returns exactly 1. The grid is refreshed only for 0, and only after
    ''' Form_Init returns, so a newly added file shows up at once.
    ''' </summary>
    Private Sub ExecuteNew(ByVal aFileId As Integer)
        Dim myFrmGafInfo As frmGafInfo = Nothing
        Dim myConnection As MySqlConnection = Nothing

        Try
            If ValidateSageProductLicense(True, Nothing, Nothing) = 1 Then
                Form_Init(myFrmGafInfo, aFileId, True)

                If aFileId = 0 Then
                    If EstablishMySqlConnection(myConnection, Nothing, False) Then
                        ExecuteRefresh(myConnection)
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            Form_Dispose(myFrmGafInfo)
            MysqlConnection_Dispose(myConnection)
        End Try
    End Sub
#End Region ' Class Method

#Region "Common Method"
    ''' <summary>
    ''' A RowIndex of -1 is the header row, so it is ignored. The file id comes from cell 0, so
    ''' rowId must stay the first column. A DBNull or non-numeric value makes CInt throw, and the
    ''' error is shown here.
    ''' </summary>
    Private Sub DataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim strMethodName As String = "DataGridView_CellDoubleClick"
        Dim iFileId As Integer = 0

        Try
            If e.RowIndex >= 0 Then
                If CType(sender, DataGridView).Name = dgvGAFs.Name Then
                    iFileId = CInt(CType(sender, DataGridView).Rows(e.RowIndex).Cells(0).Value)

                    ExecuteNew(iFileId)
                End If
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, strMethodName, ex, False)
        Finally
            strMethodName = Nothing
            iFileId = 0
        End Try
    End Sub

    ''' <summary>
    ''' Column indexes here must match the column order of the DataSet from GetBatchFiles. rowId
    ''' gets an empty header and a different first flag from the other six columns.
    ''' </summary>
    Private Sub BindDataGridView(ByRef aDataGridView As DataGridView,
                                 ByRef aDS As DataSet)
        Try
            DataColumn_ReadOnly(aDS, True)
            DataGridView_Initialize(aDataGridView, aDS)

            DataGridView_SetColumnProperty(aDataGridView, 0, "rowId", String.Empty, False, True, False, False)
            DataGridView_SetColumnProperty(aDataGridView, 1, "fileName", "File Name", True, True, False, False)
            DataGridView_SetColumnProperty(aDataGridView, 2, "fileVer", "File Version", True, True, False, False)
            DataGridView_SetColumnProperty(aDataGridView, 3, "verSw", "Software Version", True, True, False, False)
            DataGridView_SetColumnProperty(aDataGridView, 4, "compName", "Company Name", True, True, False, False)
            DataGridView_SetColumnProperty(aDataGridView, 5, "importDT", "Import At", True, True, False, False)
            DataGridView_SetColumnProperty(aDataGridView, 6, "errCount", "Problem Count", True, True, False, False)

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Each filter is trimmed, and empty values are left as they are. In non-empty values single
    ''' quotes and ampersands are doubled before they reach GstDiagnosticToolBatchFiles. For
    ''' example, O'Brien &amp; Co becomes O''Brien &amp;&amp; Co.
    ''' </summary>
    Private Sub DataSetGet(ByRef aCnn As MySqlConnection,
                           ByRef aDS As DataSet)
        Dim myBatchFiles As GstDiagnosticToolBatchFiles = Nothing
        Dim strMsg As String = Nothing

        Try
            If aDS Is Nothing Then
                aDS = New DataSet
            End If

            myBatchFiles = New GstDiagnosticToolBatchFiles
            myBatchFiles.DoWhat = 1
            myBatchFiles.FileName = txtFileName.Text.Trim
            myBatchFiles.CompanyName = txtCompanyName.Text.Trim
            myBatchFiles.SoftwareVersion = txtSoftVer.Text.Trim

            If myBatchFiles.FileName.Length > 0 Then
                myBatchFiles.FileName = myBatchFiles.FileName.Replace("'", "''")
                myBatchFiles.FileName = myBatchFiles.FileName.Replace("&", "&&")
            End If

            If myBatchFiles.CompanyName.Length > 0 Then
                myBatchFiles.CompanyName = myBatchFiles.CompanyName.Replace("'", "''")
                myBatchFiles.CompanyName = myBatchFiles.CompanyName.Replace("&", "&&")
            End If

            If myBatchFiles.SoftwareVersion.Length > 0 Then
                myBatchFiles.SoftwareVersion = myBatchFiles.SoftwareVersion.Replace("'", "''")
                myBatchFiles.SoftwareVersion = myBatchFiles.SoftwareVersion.Replace("&", "&&")
            End If

            ' aDS is replaced with a copy of the result, so the caller owns a DataSet that is
            ' separate from the one GetBatchFiles returned.
            aDS = myBatchFiles.GetBatchFiles(aCnn).Copy
            myBatchFiles = Nothing

            strMsg = "{0} file(s) found in the database."

            ' Table 0 must exist. With 3 rows the label reads "3 file(s) found in the database."
            lblRecordCount.Text = String.Format(strMsg, aDS.Tables(0).Rows.Count)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strMsg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Gets the data and then binds it. The DataSet is passed to DataSet_Dispose in Finally, even
    ''' when binding fails.
    ''' </summary>
    Private Sub ExecuteRefresh(ByRef aCnn As MySqlConnection)
        Dim myDS As DataSet = Nothing

        Try
            DataSetGet(aCnn, myDS)
            BindDataGridView(dgvGAFs, myDS)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            DataSet_Dispose(myDS, False)
        End Try
    End Sub

    ''' <summary>
    ''' No is the default button, so pressing Enter keeps the filters. A Yes answer clears only the
    ''' three text boxes, and the grid keeps its current rows until Refresh is pressed.
    ''' </summary>
    Private Sub ExecuteReset()
        Dim strCaption As String = Nothing

        Try
            strCaption = "Reset Filtering Criteria?"

            If MessageBox.Show("Are you sure to reset the filtering criteria now?", strCaption,
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                txtCompanyName.Text = String.Empty
                txtFileName.Text = String.Empty
                txtSoftVer.Text = String.Empty
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strCaption = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A connection is opened only on the Refresh path, but MysqlConnection_Dispose is called in
    ''' Finally whichever button was pressed. A button that matches none of the names does nothing.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strMethodName As String = "Button_Click"
        Dim strButtonName As String = Nothing
        Dim myConnection As MySqlConnection = Nothing

        Try
            strButtonName = CType(sender, Button).Name

            If strButtonName = btnClose.Name Then
                Me.Close()
            ElseIf strButtonName = btnNew.Name Then
                ExecuteNew(0)
            ElseIf strButtonName = btnRefresh.Name Then
                If EstablishMySqlConnection(myConnection, Nothing, False) Then
                    ExecuteRefresh(myConnection)
                End If
            ElseIf strButtonName = btnReset.Name Then
                ExecuteReset()
            End If
        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, strMethodName, ex, False)
        Finally
            strMethodName = Nothing
            MysqlConnection_Dispose(myConnection)
        End Try
    End Sub

    ''' <summary>
    ''' All paths are built from the application's startup folder. Each image is applied only if its
    ''' file exists, so a missing file leaves that button or the form icon at its default without
    ''' raising an error.
    ''' </summary>
    Private Sub ScreenInit()
        Dim strFilePath As String = Nothing
        Dim strCloseImgPath As String = Nothing
        Dim strResetImgPath As String = Nothing
        Dim strRefreshImgPath As String = Nothing
        Dim strAddImgPath As String = Nothing

        Try
            Me.Text = "GST Audit Files Listing"
            lblTitle.Text = Me.Text

            strFilePath = Application.StartupPath + "\images\accounting_icon.ico"
            strCloseImgPath = Application.StartupPath + "\images\close.png"
            strResetImgPath = Application.StartupPath + "\images\reset.png"
            strRefreshImgPath = Application.StartupPath + "\images\refresh.png"
            strAddImgPath = Application.StartupPath + "\images\add.png"

            If IO.File.Exists(strFilePath) Then
                Me.Icon = New Icon(strFilePath)
            End If

            If IO.File.Exists(strCloseImgPath) Then
                btnClose.Image = New Bitmap(strCloseImgPath)
            End If

            If IO.File.Exists(strAddImgPath) Then
                btnNew.Image = New Bitmap(strAddImgPath)
            End If

            If IO.File.Exists(strRefreshImgPath) Then
                btnRefresh.Image = New Bitmap(strRefreshImgPath)
            End If

            If IO.File.Exists(strResetImgPath) Then
                btnReset.Image = New Bitmap(strResetImgPath)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strFilePath = Nothing
            strCloseImgPath = Nothing
            strRefreshImgPath = Nothing
            strResetImgPath = Nothing
            strAddImgPath = Nothing
        End Try
    End Sub
#End Region ' Common Method

End Class
