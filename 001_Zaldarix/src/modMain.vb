Friend Module modMain

#Region "Constant/Enumerator(s)"

    Private Const _ModuleName As String = "modMain"

#End Region 'Constant/Enumerator(s)

#Region "Public Method(s)"

    <STAThread()>
    Public Sub Main()

        '--------------------------------------------
        ' Declaration Section
        '--------------------------------------------
        Dim cCurrSub As String = "Main"
        Dim objSplash As frmSplash = Nothing
        Dim objLogin As frmLogin = Nothing
        Dim objMain As frmMain = Nothing
        '--------------------------------------------

        Try

            '########################################################################
            Application.EnableVisualStyles()
            Application.VisualStyleState = Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled
            '########################################################################

            'Show Splash Screen Form
            Form_Init(objSplash, True)
            'Close Splash Screen Form
            Form_Dispose(objSplash)


            Do
                'Initialize User Variable
                pUser = New zalneDor.GstDiagToolUsers
                'Show Login Form
                Form_Init(objLogin, True)
                'Close Login Form
                Form_Dispose(objLogin)

                'Check if user have an ID -- otherwise the User wants to exit the Application
                If pUser.UserId > 0 Then
                    Form_Init(objMain, True)
                    'Check if the User is log-out -- show the Login Form again
                    If pUser.LoggedOut Then
                        'Close Main Form
                        Form_Dispose(objMain)
                        pUser = Nothing
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop

        Catch ex As Exception
            Show_ErrorMessage(_ModuleName, cCurrSub, ex, False)

        Finally
            'Release variable(s)
            cCurrSub = Nothing
            Form_Dispose(objMain)
            Application.Exit()

        End Try

    End Sub

#End Region 'Public Method(s)

End Module
