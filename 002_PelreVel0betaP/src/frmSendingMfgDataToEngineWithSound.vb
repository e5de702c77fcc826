' Declares the designer-side half of a form: its WinForms controls, the transfer constants, and
' the retry counter and state-machine fields, with the state starting at SELECT_FILE_STATE. It
' also holds serial-port, sound-file and file-utility helper objects and owns the cleanup of
' designer components.
Imports System.IO.File
Imports System.IO.Directory
Imports System.Threading


Imports PelreVel._0_betaP.class_EngineSerialPort
Imports PelreVel._0_betaP.class_MELMEZASoundFile


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancelDataEntry As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtMELMEZAProductNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents lblFileMemory As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblFileLoaded As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button

    Const BLOCK_SIZE As Integer = 512
    ''' <summary>
    ''' RETRY_COUNT seeds m_stateRetryCount, so changing it changes the starting retry budget of 3.
    ''' </summary>
    Const RETRY_COUNT As Integer = 3

    Dim m_errorMsg As String = ""
    Dim m_stateRetryCount As Integer = RETRY_COUNT
    Dim m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE

    ''' <summary>
    ''' These helpers are built by field initializers, which VB runs before the constructor body, so
    ''' they exist before InitializeComponent runs; each form instance gets its own.
    ''' </summary>
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_MELMEZASoundFileAccess As New class_MELMEZASoundFile
    Private m_FileUtils As New class_FileUtils

    Dim m_engineAddress As String = Nothing
    Dim m_engineAddressDisplay As String = Nothing
    Dim okToCalcTime As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs if disposing the component
        ' container throws.
        Try
            ' When disposing is False, managed components are left alone; components is Nothing
            ' when the designer added no container-owned components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
