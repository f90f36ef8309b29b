Imports MySql.Data.MySqlClient

''' <summary>The test database: made anew through the program's own script, and read for checks.</summary>
Friend Module Db

    Friend Const ServerString As String = "Server=127.0.0.1;Port=3306;Uid=zaldarix;Pwd=zaldarix;"

    ''' <summary>Drops the program's database and creates it again with its seed data.</summary>
    Friend Sub Reset()
        Dim oCnn As MySqlConnection = Nothing
        Assert.True(EstablishMySqlConnection(oCnn, ServerString & "Database=mysql;", False))
        Using oCmd As New MySqlCommand("DROP DATABASE IF EXISTS sagegdt", oCnn)
            oCmd.ExecuteNonQuery()
        End Using
        ExecuteSqlScriptUpdate(oCnn, True)
        MysqlConnection_Dispose(oCnn)
    End Sub

    ''' <summary>The first value the query gives (its parameters as @p0, @p1, ...).</summary>
    Friend Function Scalar(aSql As String, ParamArray aValues As Object()) As Object
        Using oCnn As New MySqlConnection(ServerString & "Database=sagegdt;"), oCmd As New MySqlCommand(aSql, oCnn)
            For i = 0 To aValues.Length - 1
                oCmd.Parameters.AddWithValue("@p" & i, aValues(i))
            Next
            oCnn.Open()
            Return oCmd.ExecuteScalar
        End Using
    End Function

    ''' <summary>Signs the user in as a sign-in does (behind the licence check).</summary>
    Friend Sub SignIn(aUserName As String)
        pUser = New zalneDor.GstDiagToolUsers With {.UserName = aUserName, .LogInDateTime = Now,
                                                    .UserId = CInt(Scalar("SELECT rowId FROM users WHERE userName = @p0", aUserName))}
    End Sub

End Module
