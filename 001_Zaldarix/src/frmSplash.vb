Imports System.IO

''' <summary>
''' Shows a start-up splash screen that refreshes a set of downloaded images and then closes itself.
''' On load it fetches image_list.txt and downloads each file the list names into download-images.
''' It then copies the list and three pictures from download-images-backup wherever they are still
''' missing, and shows assembly details and a logo before starting timSplash. The first tick of that
''' timer stops it and closes the form. The steps share only files under Application.StartupPath, so
''' their order decides which copy of each file is kept.
''' </summary>
Public Class frmSplash

    Const _ModuleName As String = "frmSplash"

    Public Sub New()
        Dim procName As String = "New"

        Try
            InitializeComponent()
            ' The handler is attached here instead of with Handles, and Timer_Tick closes the
            ' splash on its first tick.
            AddHandler timSplash.Tick, AddressOf Timer_Tick
        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, procName, ex, False)
        End Try
    End Sub

    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim procName As String = "frmSplash_Load"

        Try
            ' Order matters: the list must be downloaded before ReadImageList reads it, and
            ' backups are copied only afterwards, so a freshly downloaded file is kept and a
            ' backup fills only what the downloads left missing.
            DownloadImageList()
            ReadImageList()
            SetupDefaultImageList()
            ScreenInit()

            ' The timer starts only if every step above returned normally; SetupDefaultImageList
            ' and ScreenInit rethrow, so an error there lands in the catch below and the timer is
            ' not started.
            With timSplash
                .Enabled = True
                .Start()
            End With

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, procName, ex, False)
        Finally
            procName = Nothing
        End Try
    End Sub

    Private Sub SetupDefaultImageList()
        Dim filename As String = Nothing
        Try

            ' Each file is copied only when absent, so a file already in download-images takes
            ' precedence over its backup.
            filename = Application.StartupPath + "\download-images\image_list.txt"
            If Not File.Exists(filename) Then
                File.Copy(Application.StartupPath + "\download-images-backup\image_list.txt", filename)
            End If
            filename = Application.StartupPath + "\download-images\picture_a.jpg"
            If Not File.Exists(filename) Then
                File.Copy(Application.StartupPath + "\download-images-backup\picture_a.jpg", filename)
            End If
            filename = Application.StartupPath + "\download-images\picture_b.jpg"
            If Not File.Exists(filename) Then
                File.Copy(Application.StartupPath + "\download-images-backup\picture_b.jpg", filename)
            End If
            filename = Application.StartupPath + "\download-images\picture_c.jpg"
            If Not File.Exists(filename) Then
                File.Copy(Application.StartupPath + "\download-images-backup\picture_c.jpg", filename)
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            filename = Nothing
        End Try
    End Sub

    Private Sub ReadImageList()
        Dim procName As String = "ReadImageList"

        Dim sr As StreamReader = Nothing
        Dim FILE_NAME As String = Nothing
        Dim webImage As String = Nothing
        Dim localImage As String = Nothing
        Dim fields() As String = Nothing

        Try
            FILE_NAME = Application.StartupPath + "\download-images\image_list.txt"

            ' Insert the method that reads defined values in the text file.
            sr = New StreamReader(FILE_NAME, System.Text.Encoding.UTF8)
            ' Each line is one entry and only its first comma-separated field is used; Peek
            ' returning -1 marks the end of the file.
            Do While sr.Peek() <> -1
                ' DoEvents lets the form process pending messages between the blocking downloads.
                Application.DoEvents()
                fields = sr.ReadLine.Split(","c)
                ' The first field is appended as written, so an entry like sub\pic.jpg stays in
                ' the URL while the local copy is saved as pic.jpg.
                webImage = "https://downloads.example/images/" + fields.GetValue(0).ToString
                ' Only the entry's file name is used, so a download always lands in download-images.
                localImage = Application.StartupPath + "\download-images\" + Path.GetFileName(fields.GetValue(0).ToString.Replace("\"c, "/"c))
                ' Deleting first means a failed download leaves no local copy, which
                ' SetupDefaultImageList then restores from backup for the three pictures it knows.
                If (File.Exists(localImage)) Then
                    File.Delete(localImage)
                End If
                ' This inner catch reports one failed download and lets the loop continue with the
                ' next entry; the outer catch handles failures to open or read the list itself,
                ' such as a missing image_list.txt.
                Try
                    My.Computer.Network.DownloadFile(webImage, localImage)
                Catch ex As Exception
                    modCommon.Show_ErrorMessage(_ModuleName, procName, ex, True)
                End Try
                fields = Nothing
            Loop

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, procName, ex, True)
        Finally
            procName = Nothing
            FILE_NAME = Nothing
            webImage = Nothing
            fields = Nothing
            localImage = Nothing
            ' Disposing in Finally releases the list file even when reading stops with an error.
            If sr IsNot Nothing Then
                sr.Dispose()
                sr = Nothing
            End If

        End Try
    End Sub
    Private Sub DownloadImageList()
        Dim procName As String = "DownloadImageList"
        Dim webImage As String = Nothing
        Dim localImagePath As String = Nothing
        Dim localImage As String = Nothing

        Try
            ' Download the text file to our local file system folder.
            localImagePath = Application.StartupPath + "\download-images\"
            localImage = "image_list.txt"
            ' URL path where the file is located.
            webImage = "https://downloads.example/images/" + localImage
            ' The old list is removed before downloading, so if the download fails no list
            ' remains, ReadImageList reports the missing file, and SetupDefaultImageList later
            ' copies the backup list.
            If (File.Exists(localImagePath + localImage)) Then
                File.Delete(localImagePath + localImage)
            End If
            Try
                My.Computer.Network.DownloadFile(webImage, localImagePath + localImage)
            Catch ex As Exception
                modCommon.Show_ErrorMessage(_ModuleName, procName, ex, True)
            End Try

        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, procName, ex, True)
        Finally
            webImage = Nothing
            localImagePath = Nothing
            localImage = Nothing
            procName = Nothing
        End Try
    End Sub

    Private Sub ScreenInit()
        Dim filename As String = Nothing
        Dim asmCopy As System.Reflection.AssemblyCopyrightAttribute = Nothing
        Try
            lblCompanyName.Text = Application.CompanyName
            lblProductName.Text = Application.ProductName
            lblVersionNumber.Text = "Version " & Application.ProductVersion
            ' Indexing (0) requires the assembly to carry an AssemblyCopyrightAttribute; without
            ' one it throws, and the error is rethrown to frmSplash_Load.
            asmCopy = CType(System.Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(System.Reflection.AssemblyCopyrightAttribute), False)(0), System.Reflection.AssemblyCopyrightAttribute)
            lblCopyright.Text = asmCopy.Copyright

            ' Load image
            filename = Application.StartupPath + "\images\companylogo.jpg"
            If File.Exists(filename) Then
                ' A Bitmap built from a path keeps companylogo.jpg locked while the image is in
                ' use.
                Me.BackgroundImage = New Bitmap(filename)
                Me.BackgroundImageLayout = ImageLayout.Center
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            filename = Nothing
            asmCopy = Nothing
        End Try
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        Dim procName As String = "Timer_Tick"
        Try
            ' Stopping the timer first keeps another tick from arriving while the form closes;
            ' sender is the timSplash timer attached in New.
            CType(sender, Timer).Stop()
            Me.Close()
        Catch ex As Exception
            modCommon.Show_ErrorMessage(_ModuleName, procName, ex, False)
        Finally
            procName = Nothing
        End Try
    End Sub

End Class
