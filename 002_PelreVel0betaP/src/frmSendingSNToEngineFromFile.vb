#Region " Imports "

Imports System.ComponentModel


#End Region ' Imports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingSNToEngineFromFile
    Inherits System.Windows.Forms.Form

#Region " Constants and enums "

    Const BLOCK_SIZE = 512
    Const RETRY_COUNT = 3

    ''' <summary>
    ''' Starts as Nothing rather than an empty string, so calling a String method on it before it is
    ''' assigned throws.
    ''' </summary>
    Private readMfgData As String = Nothing
    Private m_errorMsg As String = ""
    ''' <summary>
    ''' Initialized from RETRY_COUNT, so changing that constant also changes the starting value here
    ''' (3 as written).
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT

    ''' <summary>
    ''' The starting state is the first enum member, so a new form instance always begins at port
    ''' preparation.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE


#End Region ' constants and enums

#Region " Private data "

#If BASE_STATE_MACHINE Then ' second copy of the enum; frmSendingSNToEngineFromFile.States.vb holds the one the code uses
    'This enum defines the states used in my state machine
    Private Enum STATE_MACHINE
        ''' <summary>
        ''' Members take implicit values 0 through 10 in declaration order. Inserting or reordering
        ''' members changes those numbers, which matters wherever a state is compared or stored as
        ''' an Integer.
        ''' </summary>
        PREP_FOR_GET_PORTS_STATE
        GET_AVAILABLE_PORTS
        OPEN_AVAILABLE_PORTS_STATE
        SET_CAB_NUMBER_STATE
        GET_ENGINE_ADDRESS
        GET_ENGINE_TYPE_STATE
        GET_BACK_MFG_DATA_STATE
        READBACK_FROM_GETDATA
        ERASE_AND_FLASH_DSQ_AREA
        WRITE_SERIAL_NUMBER

        DONE_STATE
    End Enum
#End If

    ''' <summary>
    ''' Field initializers run before the constructor body, so this object exists before
    ''' InitializeComponent is called.
    ''' </summary>
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_engineAddress As String = Nothing
    Private m_engineAddressDisplay As String = Nothing

    'Flag indcating if data came from Sending or Requesting
    Private m_readBackFromSending As Boolean = False

#End Region ' private data

#Region " Methods "

    'The initialize form function
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region ' methods


#Region " Form element declarations "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' When disposing is False the call comes from the finalizer, and managed objects such
            ' as the container must not be touched. AndAlso skips the call when no container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblPowerWarning As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label

#End Region

End Class
