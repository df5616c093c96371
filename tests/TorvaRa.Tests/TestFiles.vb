Imports System.IO
Imports Xunit

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers for the tests: a fresh folder, and a settings file read the way the program reads it.
''' </summary>
Friend Module TestFiles

    Friend Function NewFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "torvara-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>
    ''' Reads the settings file into a new GPConfig, collecting the reader's error messages.
    ''' </summary>
    Friend Function ReadConfig(strFile As String, lstErrors As List(Of String)) As GPConfig
        Dim objConfig As New GPConfig With {.FilenameConfig = strFile}
        Dim objReader As New GPReaderConfig(objConfig)
        AddHandler objReader.ErrorMessage, Sub(strMessage) lstErrors.Add(strMessage)
        objReader.ReadConfigXML()
        Assert.Equal(lstErrors.Count, objReader.CountError)
        Return objConfig
    End Function

End Module
