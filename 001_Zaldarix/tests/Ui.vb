Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms as a user meets them: each call runs on its own UI thread, and every
''' window that opens on it (message boxes, the program's dialogs) is handed to the test's handler,
''' which reads it, acts in it and closes it. The texts of the message boxes are kept in Messages.
''' </summary>
Friend Class Ui

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _Answers As New Queue(Of DialogResult)
    Private ReadOnly _Files As New Queue(Of String)
    Private ReadOnly _Handlers As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly _Seen As New HashSet(Of Form)

    ''' <summary>Answers the next message boxes in turn (then OK, or Yes for a question).</summary>
    Public Function Answer(ParamArray aResults As DialogResult()) As Ui
        For Each r In aResults
            _Answers.Enqueue(r)
        Next
        Return Me
    End Function

    ''' <summary>The files to choose in the next file dialogs, in turn (then Cancel).</summary>
    Public Function Pick(ParamArray aPaths As String()) As Ui
        For Each p In aPaths
            _Files.Enqueue(p)
        Next
        Return Me
    End Function

    ''' <summary>What to do when a form of this type opens; it must close the form.</summary>
    Public Function OnForm(Of T As Form)(aHandler As Action(Of T)) As Ui
        _Handlers(GetType(T)) = Sub(f) aHandler(DirectCast(f, T))
        Return Me
    End Function

    Public Sub Run(aAction As Action)
        Dim oError As Exception = Nothing
        Dim oThread As New Thread(
            Sub()
                Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler oTimer.Tick, AddressOf Tick
                oTimer.Start()
                Try
                    aAction()
                Catch ex As Exception
                    oError = ex
                Finally
                    oTimer.Dispose()
                End Try
            End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.Start()
        If Not oThread.Join(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("The window did not close. " & String.Join(" / ", Messages))
        If oError IsNot Nothing Then Throw New Exception(oError.Message, oError)
    End Sub

    ''' <summary>A click of the user on the control (a label, a link).</summary>
    Public Shared Sub Click(aControl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(aControl, {EventArgs.Empty})
    End Sub

    ''' <summary>A double click of the user on a row of a list.</summary>
    Public Shared Sub DoubleClickRow(aGrid As DataGridView, aRow As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(aGrid, {New DataGridViewCellEventArgs(1, aRow)})
    End Sub

    ''' <summary>A press of the mouse on a cell of the grid's view, found by the column's field name.</summary>
    Public Shared Sub MouseDownOnCell(aGrid As DevExpress.XtraGrid.GridControl, aFieldName As String, aRow As Integer)
        Dim oGrid = aGrid.Controls.OfType(Of DataGridView).Single
        Dim oCell = oGrid.GetCellDisplayRectangle(oGrid.Columns(aFieldName).Index, aRow, False)
        Dim oArgs As New MouseEventArgs(MouseButtons.Left, 1, oCell.X + 3, oCell.Y + 3, 0)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oGrid, {oArgs})
    End Sub

    ''' <summary>The colour the grid paints a cell with, after the view's RowCellStyle.</summary>
    Public Shared Function CellBackColor(aGrid As DevExpress.XtraGrid.GridControl, aFieldName As String, aRow As Integer) As Color
        Dim oGrid = aGrid.Controls.OfType(Of DataGridView).Single
        Dim oCell = oGrid.Rows(aRow).Cells(aFieldName)
        Dim oArgs As Object() = {oCell.Value, aRow, oCell.InheritedStyle.Clone, Nothing, Nothing, DataGridViewDataErrorContexts.Display}
        GetType(DataGridViewCell).GetMethod("GetFormattedValue", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oCell, oArgs)
        Return DirectCast(oArgs(2), DataGridViewCellStyle).BackColor
    End Function

    ''' <summary>The rows an exported .xlsx file holds below its header, as text.</summary>
    Public Shared Function ReadXlsx(aPath As String) As List(Of String)
        Using oBook As New ClosedXML.Excel.XLWorkbook(aPath)
            Dim iLast = oBook.Worksheet(1).LastColumnUsed.ColumnNumber
            Return oBook.Worksheet(1).RowsUsed.Select(Function(r) String.Join("|", r.Cells(1, iLast).Select(Function(c) c.GetString))).ToList
        End Using
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not oForm.Visible OrElse _Seen.Contains(oForm) Then Continue For
            If oForm.GetType.Name = "MessageBoxForm" Then
                _Seen.Add(oForm)
                Dim oField = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(oForm.Text & ": " & CStr(oField?.GetValue(oForm)))
                Dim oButtons = oForm.GetType.GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim eButtons As MessageBoxButtons = If(oButtons Is Nothing, MessageBoxButtons.OK, CType(oButtons.GetValue(oForm), MessageBoxButtons))
                oForm.DialogResult = If(_Answers.Count > 0, _Answers.Dequeue,
                                        If(eButtons = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK))
                oForm.Close()
            ElseIf oForm.GetType.Name = "DialogForm" Then
                _Seen.Add(oForm)
                Dim oDialog As Object = oForm.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)
                If _Files.Count > 0 Then
                    Dim oFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                    DirectCast(GetType(FileDialog).GetField("fileNameComboBox", oFlags).GetValue(oDialog), ComboBox).Text = _Files.Dequeue
                    DirectCast(GetType(FileDialog).GetField("openSaveButton", oFlags).GetValue(oDialog), Button).PerformClick()
                Else
                    oForm.DialogResult = DialogResult.Cancel
                    oForm.Close()
                End If
            ElseIf _Handlers.ContainsKey(oForm.GetType) AndAlso
                   CBool(GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)) Then
                _Seen.Add(oForm)
                Dim oHandler = _Handlers(oForm.GetType)
                oForm.BeginInvoke(Sub() oHandler(oForm))
            End If
        Next
    End Sub

End Class
