' Runs the application's main window. The constructor attaches one shared handler per kind of
' event to the buttons, links, labels, panels, banner picture and timer. Load arranges the
' buttons, fills the title, icons and status bar, reads a comma-separated list of banner entries
' and starts rotating them on a timer. Each tick shows the next banner picture and keeps its link
' in the picture box Tag, which a click on the banner opens through the shell. Closing asks for
' confirmation, worded by the shared pUser.LoggedOut flag that the log-out button sets.
Option Explicit On
Option Infer Off

Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.IO.StreamReader
Imports zaldarixBanner
Imports zaldarixBanner.BannerImages
Imports System.Text
Imports System.Xml.XPath
Imports System.Diagnostics.Process

Public Class frmMain

    ''' <summary>
    ''' Passed with each procedure name to Show_ErrorMessage so reported errors identify where they
    ''' came from.
    ''' </summary>
    Private Const _ModuleName As String = "frmMain"
    ''' <summary>
    ''' Index of the entry DisplayBannerImage shows next; its wrap-around keeps it between 0 and
    ''' Count - 1, and a confirmed close resets it to 0.
    ''' </summary>
    Private _CurrentImageId As Integer = 0
    ''' <summary>
    ''' Stays Nothing until ReadImageList creates it; DisplayBannerImage does nothing while it is
    ''' Nothing or empty, and a confirmed close clears it again.
    ''' </summary>
    Private _BannerImageList As List(Of BannerImages) = Nothing

    ''' <summary>
    ''' Handlers are attached after InitializeComponent because the controls exist only from then
    ''' on; each handler serves several controls and works out which one fired from sender.
    ''' </summary>
    Public Sub New()
        Dim strProcedureName As String = "New"

        Try

            InitializeComponent()

            'add custom form designer codes here
            AddHandler btnAbout.Click, AddressOf Button_Click
            AddHandler btnConfig.Click, AddressOf Button_Click
            AddHandler btnGafList.Click, AddressOf Button_Click
            AddHandler btnLogOut.Click, AddressOf Button_Click
            AddHandler btnMyUbs.Click, AddressOf Button_Click
            AddHandler btnUsersList.Click, AddressOf Button_Click
            AddHandler btnUserGuide.Click, AddressOf Button_Click

            AddHandler btnAbout.MouseHover, AddressOf Button_MouseHover
            AddHandler btnConfig.MouseHover, AddressOf Button_MouseHover
            AddHandler btnGafList.MouseHover, AddressOf Button_MouseHover
            AddHandler btnLogOut.MouseHover, AddressOf Button_MouseHover
            AddHandler btnMyUbs.MouseHover, AddressOf Button_MouseHover
            AddHandler btnUsersList.MouseHover, AddressOf Button_MouseHover

            ' The three links share one handler that opens whatever each label's Tag holds, so
            ' every label needs its target in Tag.
            AddHandler hlcKnowledgebase.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcPartner.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick
            AddHandler hlcSupport.HyperlinkClick, AddressOf HyperlinkLabelControl_HyperlinkClick

            AddHandler lblDescKB.MouseHover, AddressOf Label_MouseHover
            AddHandler lblDescPartner.MouseHover, AddressOf Label_MouseHover
            AddHandler lblDescSupport.MouseHover, AddressOf Label_MouseHover
            AddHandler lblNeedHelp.MouseHover, AddressOf Label_MouseHover

            ' A banner click opens the link of the banner currently on screen, which
            ' DisplayBannerImage stores in pbBanner.Tag.
            AddHandler pbBanner.Click, AddressOf PictureBox_Click

            AddHandler pbBanner.MouseHover, AddressOf PictureBox_MouseHover
            AddHandler pnlLeft.MouseHover, AddressOf Panel_MouseHover
            AddHandler pnlRight.MouseHover, AddressOf Panel_MouseHover

            AddHandler timBanner.Tick, AddressOf Timer_Tick

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' LoggedOut is True only when the close came from the log-out button, which picks the log-out
    ''' wording over the quit wording.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim strProcedureName As String = "frmMain_FormClosing"
        Dim strMsg As String = Nothing

        Try

            If pUser.LoggedOut Then
                strMsg = "Log Out Now?"
                ' Button2 makes No the default answer, so pressing Enter cancels rather than
                ' confirms.
                If MessageBox.Show("Are you sure to log out now?", strMsg, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    e.Cancel = False
                    ' On confirmation the timer is stopped first so no tick runs while the form
                    ' closes, then the rotation state is cleared.
                    timBanner.Stop()
                    _CurrentImageId = 0
                    _BannerImageList = Nothing
                Else
                    ' Declining resets the flag, so a later close from the window's close box asks
                    ' the quit question instead.
                    pUser.LoggedOut = False
                    e.Cancel = True
                End If
            Else
                strMsg = "Exit Now?"
                If MessageBox.Show("Are you sure to quit the application now?", strMsg, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    e.Cancel = False
                    timBanner.Stop()
                    _CurrentImageId = 0
                    _BannerImageList = Nothing
                Else
                    e.Cancel = True
                End If
            End If

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strMsg = Nothing
            strProcedureName = Nothing
        End Try
    End Sub

    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim strProcedureName As String = "frmMain_Load"

        Try
            ' Hiding btnMyUbs leaves a gap, so each remaining button moves one slot left; each
            ' Left is read before it is overwritten, which makes this order necessary.
            btnMyUbs.Visible = False
            btnUserGuide.Left = btnAbout.Left
            btnAbout.Left = btnConfig.Left
            btnConfig.Left = btnMyUbs.Left

            ' If any of these three calls throws, control jumps to the Catch and the timer is
            ' never started.
            Call ScreenInit()

            Call ReadImageList()
            ' Showing the first banner here puts a picture up at once instead of after the first
            ' interval.
            Call DisplayBannerImage()

            With timBanner
                ' 7500 ms, so each banner stays for 7.5 seconds.
                .Interval = 7500
                .Enabled = True
                .Start()
            End With

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally

            strProcedureName = Nothing
        End Try
    End Sub

    Private Sub frmMain_MouseHover(sender As Object, e As System.EventArgs) Handles Me.MouseHover
        Dim strProcedureName As String = "frmMain_MouseHover"

        Try
            Cursor = Cursors.Default

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Each line of image_list.txt is "file,link". For a line "a.png,x", FileName becomes
    ''' StartupPath\download-images\a.png and URL becomes "x". Fields after the second are ignored.
    ''' Entries keep the file's line order, which is the order the banners rotate in.
    ''' </summary>
    Private Sub ReadImageList()
        Dim objBannerImages As BannerImages = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim fileName As String = Nothing
        Dim strarray() As String = Nothing

        Try
            fileName = Application.StartupPath & "\download-images\image_list.txt"
            ' The list is created before the file is opened, so a missing file leaves an empty
            ' list rather than Nothing, and DisplayBannerImage then simply exits.
            _BannerImageList = New List(Of BannerImages)

            sr = New System.IO.StreamReader(fileName, System.Text.Encoding.UTF8)

            ' Peek returns -1 at end of stream, so the loop reads every line, including the last
            ' one without a trailing newline.
            While sr.Peek <> -1
                ' Lets the window keep processing messages while a long list is read.
                System.Windows.Forms.Application.DoEvents()
                strarray = sr.ReadLine.Split(","c)

                objBannerImages = New BannerImages
                objBannerImages.FileName = Application.StartupPath & "\download-images\" & strarray.GetValue(0).ToString
                objBannerImages.URL = strarray.GetValue(1).ToString

                _BannerImageList.Add(objBannerImages)
                objBannerImages = Nothing
                strarray = Nothing
            End While

        Catch ex As Exception
            ' Rethrown so the calling handler reports the problem through Show_ErrorMessage.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            objBannerImages = Nothing
            fileName = Nothing
            strarray = Nothing

            ' The reader is released in Finally, whether reading finished or failed.
            If Not sr Is Nothing Then sr.Dispose() : sr = Nothing
        End Try
    End Sub

    Private Sub DisplayBannerImage()

        Try
            If _BannerImageList Is Nothing OrElse _BannerImageList.Count = 0 Then Exit Sub

            ' Take the current entry and advance with wrap-around before showing it, so an entry
            ' whose picture cannot be loaded is passed over on the next tick. With 3 images,
            ' ticks show 0, 1, 2, 0, and so on.
            Dim oBanner As BannerImages = _BannerImageList.Item(_CurrentImageId)

            _CurrentImageId += 1

            If _CurrentImageId >= _BannerImageList.Count Then
                _CurrentImageId = 0
            End If

            With oBanner
                ' StretchImage fits pictures of any size into the banner area.
                pbBanner.SizeMode = PictureBoxSizeMode.StretchImage
                ' PictureBox_Click opens whatever is stored here, so Tag and the picture always
                ' come from the same entry.
                pbBanner.Tag = .URL
                pbBanner.Image = New Drawing.Bitmap(.FileName)
                pbBanner.ImageLocation = .FileName
            End With
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Start resolves to Process.Start through the Imports of System.Diagnostics.Process, so the
    ''' Tag text is handed to the shell, for example a web address opens in the default browser.
    ''' </summary>
    Private Sub HyperlinkLabelControl_HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs)
        Dim strProcedureName As String = "HyperlinkLabelControl_HyperlinkClick"

        Try
            DirectCast(sender, HyperlinkLabelControl).LinkVisited = True
            Start(DirectCast(sender, HyperlinkLabelControl).Tag.ToString)
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Errors are reported per tick, and the timer keeps running, so the next tick moves on to the
    ''' next entry.
    ''' </summary>
    Private Sub Timer_Tick(sender As System.Object, e As System.EventArgs)
        Dim strProcedureName As String = "Timer_Tick"
        Try
            DisplayBannerImage()
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    Private Sub PictureBox_Click(sender As Object, e As System.EventArgs)
        Dim strProcedureName As String = "PictureBox_Click"
        Try
            Start(pbBanner.Tag.ToString)
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Hovering the panels, labels, buttons or form sets the default cursor again, undoing the hand
    ''' cursor that hovering the banner sets.
    ''' </summary>
    Private Sub Panel_MouseHover(sender As Object, e As System.EventArgs)
        Dim strProcedureName As String = "Panel_MouseHover"
        Try
            Cursor = Cursors.Default
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The hand cursor marks the banner as clickable.
    ''' </summary>
    Private Sub PictureBox_MouseHover(sender As Object, e As System.EventArgs)
        Dim strProcedureName As String = "PictureBox_MouseHover"
        Try
            Cursor = Cursors.Hand
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    Private Sub Label_MouseHover(sender As Object, e As EventArgs)
        Dim strProcedureName As String = "Label_MouseHover"
        Try
            Cursor = Cursors.Default
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    Private Sub Button_MouseHover(sender As Object, e As System.EventArgs)
        Dim strProcedureName As String = "Button_MouseHover"
        Try
            Cursor = Cursors.Default
        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The sender's Name selects the action. The Finally passes all four form variables to
    ''' Form_Dispose, whichever branch ran, including those never used. Around each Form_Init the
    ''' banner timer is stopped and only started again once the call returns.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As System.EventArgs)
        Dim strProcedureName As String = "Button_Click"
        Dim frmAbout As frmAbout = Nothing
        Dim frmUsersList As frmUsersList = Nothing
        Dim frmGafList As frmGafList = Nothing
        Dim frmAppSet As frmAppSet = Nothing

        Try
            Select Case DirectCast(sender, Button).Name
                Case btnAbout.Name
                    Call timBanner.Stop()
                    Call Form_Init(frmAbout, True)
                    Call timBanner.Start()

                Case btnConfig.Name
                    Call timBanner.Stop()
                    Call Form_Init(frmAppSet, True)
                    Call timBanner.Start()

                Case btnGafList.Name
                    Call timBanner.Stop()
                    Call Form_Init(frmGafList, True)
                    Call timBanner.Start()

                Case btnLogOut.Name
                    ' The flag must be set before Close so FormClosing asks the log-out question
                    ' rather than the quit one.
                    pUser.LoggedOut = True

                    Me.Close()

                ' No action; this button is hidden in Load.
                Case btnMyUbs.Name

                Case btnUsersList.Name
                    Call timBanner.Stop()
                    Call Form_Init(frmUsersList, True)
                    Call timBanner.Start()

                Case btnUserGuide.Name
                    ' Opens the user guide through the shell.
                    Call Start("http://downloads.contoso.example/GSTDT/user-guide/Contoso%20GST%20Diagnostic%20Tool%20User%20Guide.pdf")

            End Select

        Catch ex As Exception
            Call Show_ErrorMessage(_ModuleName, strProcedureName, ex, False)
        Finally
            strProcedureName = Nothing
            Call Form_Dispose(frmAbout)
            Call Form_Dispose(frmUsersList)
            Call Form_Dispose(frmGafList)
            Call Form_Dispose(frmAppSet)
        End Try
    End Sub

    ''' <summary>
    ''' Each image is assigned only if its file exists, so a missing file leaves that control's
    ''' existing image in place instead of raising an error.
    ''' </summary>
    Private Sub ScreenInit()
        Dim strAppIconPath As String = Nothing
        Dim strAboutImgPath As String = Nothing
        Dim strMyUbsImgPath As String = Nothing
        Dim strSettingImgPath As String = Nothing
        Dim strUserImgPath As String = Nothing
        Dim strGafListImgPath As String = Nothing
        Dim strUserGuideImgPath As String = Nothing

        Try
            Me.Text = String.Format("{0} version {1}", Application.ProductName, Application.ProductVersion)
            Me.Text = Me.Text & " | Compatible with Contoso UBS version 9.9.3.7 or above"

            'add the app icon
            strAppIconPath = Application.StartupPath & "\images\accounting_icon.ico"
            strAboutImgPath = Application.StartupPath & "\images\about.png"
            strMyUbsImgPath = Application.StartupPath & "\images\sagelogo.jpg"
            strSettingImgPath = Application.StartupPath & "\images\setting.png"
            strUserImgPath = Application.StartupPath & "\images\users.png"
            strGafListImgPath = Application.StartupPath & "\images\gst_rmcd_2.png"
            strUserGuideImgPath = Application.StartupPath & "\images\user_guide.png"

            If File.Exists(strAppIconPath) Then
                Me.Icon = New Drawing.Icon(strAppIconPath)
            End If

            If File.Exists(strAboutImgPath) Then
                btnAbout.Image = New Drawing.Bitmap(strAboutImgPath)
            End If

            If File.Exists(strSettingImgPath) Then
                btnConfig.Image = New Drawing.Bitmap(strSettingImgPath)
            End If

            If File.Exists(strMyUbsImgPath) Then
                btnMyUbs.Image = New Drawing.Bitmap(strMyUbsImgPath)
            End If

            If File.Exists(strUserImgPath) Then
                btnUsersList.Image = New Drawing.Bitmap(strUserImgPath)
            End If

            If File.Exists(strGafListImgPath) Then
                btnGafList.Image = New Drawing.Bitmap(strGafListImgPath)
            End If

            If File.Exists(strUserGuideImgPath) Then
                btnUserGuide.Image = New Drawing.Bitmap(strUserGuideImgPath)
            End If

            'add login details to status bar
            tssLicenseNo.Text = String.Format("License Number : {0}", pUser.LicenseNumber)
            ' The user name is shown in upper case.
            tssUserName.Text = String.Format("User Name : {0}", pUser.UserName.ToString.ToUpper)
            tssLoginDT.Text = String.Format("Login Date Time : {0}", pUser.LogInDateTime)

            ' The side panels take the form's background colour so they blend in with it.
            pnlLeft.BackColor = BackColor
            pnlRight.BackColor = BackColor

        Catch ex As Exception
            ' Rethrown so frmMain_Load reports it, which also skips loading the banners and
            ' starting the timer.
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            strAppIconPath = Nothing
            strAboutImgPath = Nothing
            strMyUbsImgPath = Nothing
            strSettingImgPath = Nothing
            strUserImgPath = Nothing
            strGafListImgPath = Nothing
            strUserGuideImgPath = Nothing
        End Try
    End Sub

End Class
