''' <summary>
''' Shows what the splash screen shows: product, version, company and copyright.
''' </summary>
Public Class frmAbout

    ''' <summary>
    ''' Passed to Show_ErrorMessage so that error reports from this form name it.
    ''' </summary>
    Const _ModuleName As String = "frmAbout"

    Public Sub New()

        Dim strProcName As String = "New"

        Try
            InitializeComponent()

            ' The Close button goes through the shared Button_Click, which picks its action by the
            ' sender's Name.
            AddHandler btnClose.Click, AddressOf Button_Click
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        End Try

    End Sub

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strProcName As String = "frmAbout_Load"

        Try
            ' Labels and the icon are filled at Load, after the constructor's InitializeComponent
            ' has created the controls. A failure is shown here and not thrown, so the form still
            ' opens.
            Call ScreenInit()
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try

    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs)

        Dim strProcName As String = "Button_Click"

        Try
            ' Only a sender whose Name matches btnClose closes the form. Any other button does
            ' nothing here.
            If DirectCast(sender, Button).Name = btnClose.Name Then Me.Close()
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcName, ex, False)
        Finally
            strProcName = Nothing
        End Try

    End Sub

    Private Sub ScreenInit()

        Dim strIconPath As String = Nothing
        Dim oAttr As System.Reflection.AssemblyCopyrightAttribute = Nothing

        Try
            Me.Text = "About " & Application.ProductName
            lblProductName.Text = Application.ProductName
            lblVersionNumber.Text = "Version " & Application.ProductVersion
            lblCompanyName.Text = Application.CompanyName
            oAttr = DirectCast(System.Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes _
                    (GetType(System.Reflection.AssemblyCopyrightAttribute), False)(0), System.Reflection.AssemblyCopyrightAttribute)
            lblCopyright.Text = oAttr.Copyright

            ' The icon is looked for in an images folder under the startup folder. If the file is
            ' missing, the form keeps its default icon and no error is raised.
            strIconPath = Application.StartupPath & "\images\accounting_icon.ico"
            If System.IO.File.Exists(strIconPath) Then
                Me.Icon = New Icon(strIconPath)
            End If

        Catch ex As Exception
            ' Rethrown with the same message and inner exception so that frmAbout_Load reports it.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strIconPath = Nothing
            oAttr = Nothing
        End Try

    End Sub

End Class
