Option Explicit On

Imports System.IO

Module Pribevel

    ''' <summary>
    ''' Returns FileName with its folder separators, "\" or "/", made the running platform's, so
    ''' the same name works on Windows and under Mono. A Folder other than "" is put before it.
    ''' </summary>
    Friend Function PlatformAdjustedFileName(ByVal FileName As String, ByVal Folder As String) As String
        FileName = FileName.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        Return Path.Combine(Folder, FileName)
    End Function

End Module
