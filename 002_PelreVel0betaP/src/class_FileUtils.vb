Public Class class_FileUtils

    '========================================================================================================
    ''' <summary>
    ''' Returns the folder part of a path, without the last separator and the file name after it:
    ''' "C:\a\b.srec" gives "C:\a". A name without a folder gives "".
    ''' </summary>
    Public Function TrimFileName(ByVal FileName As String) As String
        Dim lastSeparator As Integer

        If FileName = Nothing Then
            Return ""
        End If

        ' Both separators count, so a Windows path and a Mono path are cut the same way.
        lastSeparator = Math.Max(InStrRev(FileName, "\"), InStrRev(FileName, "/"))
        If lastSeparator <= 1 Then
            Return Left(FileName, lastSeparator)
        End If

        Return Left(FileName, lastSeparator - 1)

    End Function

End Class
