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

    ''' <summary>
    ''' Writes the default settings into a new folder, with its Output and Debug folders, makes it
    ''' the current folder and reads them back as the program does.
    ''' </summary>
    Friend Function ReadDefaultConfig() As GPConfig
        Dim strFolder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(strFolder, "Output"))
        Directory.CreateDirectory(Path.Combine(strFolder, "Debug"))
        Environment.CurrentDirectory = strFolder
        Call New GPWriterConfig(Nothing).Save(Path.Combine(strFolder, "TorvaRaConfig.xml"))
        Return ReadConfig(Path.Combine(strFolder, "TorvaRaConfig.xml"), New List(Of String))
    End Function

    ''' <summary>
    ''' A reclaim with one period, as GPManager makes it.
    ''' </summary>
    Friend Function NewReclaim(objDataPersister As CDataPersister) As CReclaim
        Dim objReclaim As New CReclaim(objDataPersister)
        objReclaim.AddReclaimPeriod(New CReclaimPeriod(objDataPersister))
        Return objReclaim
    End Function

    ''' <summary>
    ''' A date so many days before today, as the extracts write it.
    ''' </summary>
    Friend Function DaysAgo(intDays As Integer) As String
        Return Date.Today.AddDays(-intDays).ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' Writes the lines as a CSV extract in the current folder and returns its full path.
    ''' </summary>
    Friend Function WriteExtract(strName As String, ParamArray astrLines() As String) As String
        Dim strFile As String = Path.GetFullPath(strName & ".csv")
        File.WriteAllLines(strFile, astrLines)
        Return strFile
    End Function

    ''' <summary>
    ''' The lines of the failed-rows file a reader wrote for the named extract.
    ''' </summary>
    Friend Function FailedLines(objConfig As GPConfig, strName As String) As String()
        Return File.ReadAllLines(Path.Combine(objConfig.GatewayFolderOutput, strName & "_Failed.csv"))
    End Function

End Module
