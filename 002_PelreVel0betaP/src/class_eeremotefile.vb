Public Class class_EERemoteFile

    Public m_dataString As String
    Public m_dataRecords() As String


    Sub ConvertFile(ByVal FileName As String)

        Dim separators() As String = {","}
        Dim recordCount As Integer
        Dim record As String
        Dim index As Integer

        Try
            recordCount = 0

            ' The whole file is read at once. Both LF and CR become commas, so every line break
            ' splits a record.
            m_dataString = My.Computer.FileSystem.ReadAllText(FileName)
            m_dataString = Replace(m_dataString, vbCrLf, ",")
            m_dataString = Replace(m_dataString, vbLf, ",")
            m_dataString = Replace(m_dataString, vbCr, ",")
            m_dataRecords = m_dataString.Split(separators, System.StringSplitOptions.None)
            ' The last split element, if empty, is replaced by an all-F record, otherwise one is
            ' appended; it serves as the end marker.
            If m_dataRecords(m_dataRecords.Length - 1) <> "" Then
                ReDim Preserve m_dataRecords(m_dataRecords.Length)
            End If
            m_dataRecords(m_dataRecords.Length - 1) = "FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF"

            For Each record In m_dataRecords
                recordCount += 1
                ' Every record, including the end marker, must be exactly 36 characters.
                If record.Length <> 36 Then
                    Throw New ApplicationException("Application Error #3" & vbCrLf & "Remote EE Data File format incorrect." & vbCrLf & "Record (" & recordCount.ToString & ") : " & record)
                End If

                For index = 0 To record.Length - 1
                    ' Characters are compared by ordinal, so a character passes only if it lies
                    ' between "0" and "9" or between "A" and "F".
                    If record(index) < "0"c Or record(index) > "F"c Or (record(index) > "9"c And record(index) < "A"c) Then
                        Throw New ApplicationException("Application Error #2" & vbCrLf & "Remote EE Data File format incorrect." & vbCrLf & "Record (" & recordCount.ToString & ") : " & record)
                    End If
                Next

            Next

        Catch ex As Exception
            ' Every failure, including the format errors above, is rethrown as System Error #1
            ' with the inner message.
            Throw New ApplicationException("System Error #1" & vbCrLf & ex.Message)

        End Try
    End Sub

End Class
