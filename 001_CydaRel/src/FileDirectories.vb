''' <summary>
''' The folders the wizard asks for.
''' </summary>
Public Class FileDirectories

    ''' <summary>
    ''' Values are the step numbers that ceeMain.openFolderDialog selects on.
    ''' </summary>
    Public Enum TypeOfDirectory
        OutputDirectory = 4
    End Enum

End Class
