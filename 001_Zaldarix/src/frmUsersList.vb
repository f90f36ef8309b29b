' Lists users from a MySQL database, filtered by the user name typed in the text box, and opens a
' user detail form for a new or existing user. On load the form sets its caption and images, opens
' a connection and refreshes the grid. A refresh fills a DataSet through GstDiagToolUsers, shows
' the row count, and binds the data to the grid with fixed column settings. Clicks on all four
' buttons go through one handler, as does a double-click on a grid row. The private helpers
' rethrow errors to the event handlers, which show them, and every connection opened is disposed
' in a Finally block.
Imports MySql.Data.MySqlClient
Imports zalneDor

Public Class frmUsersList
    Private Const _ModuleName As String = "frmUsersList"

    Public Sub New()
        Dim strProcName As String = "New"

        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            AddHandler Me.btnClose.Click, AddressOf Me.Button_Click
            ' The buttons share Button_Click, which tells them apart by control Name, so each
            ' button needs a distinct Name.
            AddHandler Me.btnNew.Click, AddressOf Me.Button_Click
            AddHandler Me.btnRefresh.Click, AddressOf Me.Button_Click
            AddHandler Me.btnReset.Click, AddressOf Me.Button_Click

            AddHandler Me.dgvUsers.CellDoubleClick, AddressOf Me.DataGridView_CellDoubleClick
        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        End Try
    End Sub

    Private Sub frmUsersList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strProcName As String = "frmUsersList_Load"
        Dim objCnn As MySqlConnection = Nothing

        Try
            'Initialize form properties here.
            ScreenInit()

            ' If no connection can be opened, no refresh happens and the grid stays empty.
            If modCommon.EstablishMySqlConnection(objCnn, Nothing, False) Then
                Me.ExecuteRefresh(objCnn)
            End If

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing

            modCommon.MysqlConnection_Dispose(objCnn)
        End Try
    End Sub

    Private Sub ExecuteNew(ByVal aUserId As Integer)
        Dim frmUserInfo As frmUserInfo = Nothing

        Dim objCnn As MySqlConnection = Nothing
        Try
            ' A user id of 0 comes from the New button; a nonzero id comes from a double-clicked
            ' grid row. The list is reloaded after Form_Init returns, so edits made in that form
            ' appear in the grid.
            modCommon.Form_Init(frmUserInfo, aUserId, True)

            If modCommon.EstablishMySqlConnection(objCnn, Nothing, False) Then
                Me.ExecuteRefresh(objCnn)
            End If
        Catch ex As Exception
            ' This builds a new exception from the message and inner exception. The calling event
            ' handler then reports it through Show_ErrorMessage.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            modCommon.Form_Dispose(frmUserInfo)

            modCommon.MysqlConnection_Dispose(objCnn)
        End Try
    End Sub

    Private Sub DataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim strProcName As String = "DataGridView_CellDoubleClick"
        Dim intId As Integer = 0

        Try
            ' A double-click on the column header row gives RowIndex -1, and it is ignored.
            If e.RowIndex >= 0 Then
                If CType(sender, DataGridView).Name = Me.dgvUsers.Name Then
                    ' Cell 0 is the rowId column set up in BindDataGridView. That column must stay
                    ' first, or the id passed to ExecuteNew is wrong or CInt fails.
                    intId = CInt(CType(sender, DataGridView).Rows(e.RowIndex).Cells(0).Value)

                    Me.ExecuteNew(intId)
                End If
            End If
        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
            intId = Nothing
        End Try
    End Sub

    Private Sub BindDataGridView(ByRef aDataGridView As DataGridView, _
                                 ByRef aDS As DataSet)

        Try
            'Set all columns to ReadOnly mode.
            modCommon.DataColumn_ReadOnly(aDS, True)

            modCommon.DataGridView_Initialize(aDataGridView, aDS)

            ' The column indexes 0 to 2 must match the column order GetUsers returns: rowId,
            ' userName, lastLoginDT. The rowId column gets an empty header.
            modCommon.DataGridView_SetColumnProperty(aDataGridView, 0, "rowId", String.Empty, False, True, False, False)
            modCommon.DataGridView_SetColumnProperty(aDataGridView, 1, "userName", "User Name", True, True, False, False)
            modCommon.DataGridView_SetColumnProperty(aDataGridView, 2, "lastLoginDT", "Last Login", True, True, False, False)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Private Sub DataSetGet(ByRef aCnn As MySqlConnection, _
                           ByRef aDS As DataSet)
        Dim strFormat As String = Nothing

        Try
            If aDS Is Nothing Then aDS = New DataSet

            'Database Operations Layer
            Dim objGdtUsers As New zalneDor.GstDiagToolUsers

            'Fill in the users object's properties.
            With objGdtUsers
                .DoWhat = GstDiagToolUsers.EnumDoWhat.GetUsers
                .UserId = 0
                ' The trimmed text is the filter. An empty box passes an empty string.
                .UserName = Me.txtUserName.Text.Trim
            End With

            ' Copy detaches the result from the users object, which is released just after.
            aDS = objGdtUsers.GetUsers(aCnn).Copy
            objGdtUsers = Nothing

            strFormat = "{0} user(s) found in the database."
            ' For example, a first table with 3 rows shows "3 user(s) found in the database.". The
            ' code assumes GetUsers returns at least one table.
            Me.lblRecordCount.Text = String.Format(strFormat, aDS.Tables(0).Rows.Count)

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strFormat = Nothing
        End Try
    End Sub

    Private Sub ExecuteRefresh(ByRef aCnn As MySqlConnection)
        Dim objDS As DataSet = Nothing

        Try
            'Data retrieval and bind to a DataGridView.
            Me.DataSetGet(aCnn, objDS)

            Me.BindDataGridView(Me.dgvUsers, objDS)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            ' The DataSet is disposed only after binding, so the grid has already taken its data.
            modCommon.DataSet_Dispose(objDS, False)
        End Try
    End Sub

    Private Sub ExecuteReset()
        Dim strMsgTitle As String = Nothing

        Try
            strMsgTitle = "Reset Filtering Criteria?"
            ' Button2 makes No the default choice, so pressing Enter does not clear the filter.
            ' Choosing Yes clears only the text box; the grid reloads only on Refresh.
            If MessageBox.Show("Are you sure to reset the filtering criteria now?", strMsgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                With Me.txtUserName
                    .Text = String.Empty

                    .Focus()
                End With
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strMsgTitle = Nothing
        End Try
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)
        Dim strProcName As String = "Button_Click"
        Dim objCnn As MySqlConnection = Nothing

        Try
            Dim strBtnName As String = CType(sender, Button).Name

            If strBtnName = Me.btnClose.Name Then
                Me.Close()
            ElseIf strBtnName = Me.btnNew.Name Then
                Me.ExecuteNew(0)
            ElseIf strBtnName = Me.btnRefresh.Name Then
                ' A connection is opened only for Refresh. For the other buttons objCnn stays
                ' Nothing when the Finally block disposes it.
                If modCommon.EstablishMySqlConnection(objCnn, Nothing, False) Then
                    Me.ExecuteRefresh(objCnn)
                End If
            ElseIf strBtnName = Me.btnReset.Name Then
                Me.ExecuteReset()
            End If
        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing

            modCommon.MysqlConnection_Dispose(objCnn)
        End Try
    End Sub

    Private Sub ScreenInit()
        Dim strFilenameIcon As String = Nothing
        Dim strFilenameBtnClose As String = Nothing
        Dim strFilenameBtnReset As String = Nothing
        Dim strFilenameBtnRefresh As String = Nothing
        Dim strFilenameBtnNew As String = Nothing

        Try
            'Initialize form properties here.
            Me.Text = "Users Listing"
            ' The title label shows the same text as the window caption.
            Me.lblTitle.Text = Me.Text

            ' The images are read from an images folder next to the executable.
            strFilenameIcon = System.Windows.Forms.Application.StartupPath & "\images\accounting_icon.ico"
            strFilenameBtnClose = System.Windows.Forms.Application.StartupPath & "\images\close.png"
            strFilenameBtnReset = System.Windows.Forms.Application.StartupPath & "\images\reset.png"
            strFilenameBtnRefresh = System.Windows.Forms.Application.StartupPath & "\images\refresh.png"
            strFilenameBtnNew = System.Windows.Forms.Application.StartupPath & "\images\add.png"

            ' Each image is set only if its file exists, so a missing file keeps the designer's
            ' icon or image and causes no error.
            If IO.File.Exists(strFilenameIcon) Then Me.Icon = New System.Drawing.Icon(strFilenameIcon)
            If IO.File.Exists(strFilenameBtnClose) Then Me.btnClose.Image = New System.Drawing.Bitmap(strFilenameBtnClose)
            If IO.File.Exists(strFilenameBtnNew) Then Me.btnNew.Image = New System.Drawing.Bitmap(strFilenameBtnNew)
            If IO.File.Exists(strFilenameBtnRefresh) Then Me.btnRefresh.Image = New System.Drawing.Bitmap(strFilenameBtnRefresh)
            If IO.File.Exists(strFilenameBtnReset) Then Me.btnReset.Image = New System.Drawing.Bitmap(strFilenameBtnReset)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strFilenameIcon = Nothing
            strFilenameBtnClose = Nothing
            strFilenameBtnRefresh = Nothing
            strFilenameBtnReset = Nothing
            strFilenameBtnNew = Nothing
        End Try
    End Sub
End Class
