Imports System.Threading
Imports Ionic
Imports System.IO.Ports

Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
#End Region
End Class
