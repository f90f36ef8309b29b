' The tests share one database and one display: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestFramework("Zaldarix.Tests.ProgramFilesFramework", "ZaldarixTests")>

''' <summary>
''' xunit's own framework, started once the program's files are laid out: the program reads its
''' settings and script beside its exe (Application.StartupPath), which under the test host is the
''' host's folder, so the files the build put beside the tests are copied there before any test runs.
''' </summary>
Public Class ProgramFilesFramework
    Inherits Xunit.Sdk.XunitTestFramework

    Public Sub New(aSink As Xunit.Abstractions.IMessageSink)
        MyBase.New(aSink)
        Dim cFrom As String = AppDomain.CurrentDomain.BaseDirectory
        For Each cFile In {"config.xml", "license.xml", "Zaldarix.sql", "download-images-backup/image_list.txt",
                           "download-images-backup/picture_a.jpg", "download-images-backup/picture_b.jpg", "download-images-backup/picture_c.jpg"}
            Dim cTo As String = IO.Path.Combine(Application.StartupPath, cFile)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cTo))
            IO.File.Copy(IO.Path.Combine(cFrom, cFile), cTo, True)
        Next
        IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "download-images"))
    End Sub

End Class
