' The tests share one database and one display: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestFramework("Zaldarix.Tests.ProgramFilesFramework", "ZaldarixTests")>

''' <summary>xunit's own framework, started once the program's files are laid out beside the test host.</summary>
Public Class ProgramFilesFramework
    Inherits Xunit.Sdk.XunitTestFramework

    Public Sub New(aSink As Xunit.Abstractions.IMessageSink)
        MyBase.New(aSink)
        LayOutProgramFiles()
    End Sub

End Class
