''' <summary>
''' Shares one working path: the application folder joined with the assembly name.
''' </summary>
Module CodeFileSubs
    Public strWorkingDir As String = My.Application.Info.DirectoryPath + "\" + My.Application.Info.AssemblyName
End Module
