''' <summary>
''' Loads a code file into the remote through the same byte-level loader as the TIU's form; only
''' the texts and the remembered file differ.
''' </summary>
Public Class frmSendingCodeToRemote

    Protected Overrides Property LastCodeFileName As String
        Get
            Return My.Settings.LastRemoteFileName
        End Get
        Set(value As String)
            My.Settings.LastRemoteFileName = value
        End Set
    End Property

End Class
