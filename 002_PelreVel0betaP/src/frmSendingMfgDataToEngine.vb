' Holds the controls, constants and starting state for a Windows Forms window with engine and
' customer details, a status list, progress bars, a serial port and a timer named for a state
' machine. The field initializers set a fresh instance to the first state, a full retry count, an
' empty error text and no engine address, and create one serial-port helper and one file helper.
' The constructor builds the controls and Dispose releases the designer's component container.
Imports System.ComponentModel
Imports System.IO                   'To handle file access
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents so that event handlers in other parts of this partial
    ''' class can attach with Handles clauses. Friend lets other code in the same assembly reach the
    ''' controls directly.
    ''' </summary>
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblEngineType As System.Windows.Forms.Label
    Friend WithEvents lblEngineAddress As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lnkDetails As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlStatus As System.Windows.Forms.Panel
    Friend WithEvents clbStatus As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblTIUFound As System.Windows.Forms.Label
    Friend WithEvents lblEngineState As System.Windows.Forms.Label
    Friend WithEvents lblPowerWarning As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMELMEZAProductNumber As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dlgOpenSoundFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents grpStatusBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblEngineMemory As System.Windows.Forms.Label
    ''' <summary>
    ''' SerialPort raises DataReceived on a secondary thread. A handler for it must marshal back to
    ''' the UI thread, for example with Invoke, before it touches any of the labels or progress bars
    ''' declared here.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread. Work done in its handler can
    ''' update controls directly but blocks the window while it runs.
    ''' </summary>
    Friend WithEvents tmrStateMachine As System.Windows.Forms.Timer
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pbSendDataTotal As System.Windows.Forms.ProgressBar
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblLoadTime As System.Windows.Forms.Label
    Friend WithEvents pbSendData As System.Windows.Forms.ProgressBar
    Friend WithEvents lblRetryRate As System.Windows.Forms.Label
    Friend WithEvents pnlProgramming As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDSPFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtSoundFilename As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineCabNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtPCBRevData As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineName As System.Windows.Forms.TextBox
    Friend WithEvents txtEngineRoadName As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents pnlCustomerData As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    ''' <summary>
    ''' A MaskedTextBox returns text whose prompt and literal characters depend on its
    ''' TextMaskFormat setting. Code reading this field should not assume plain digits.
    ''' </summary>
    Friend WithEvents txtPhoneNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btnOKDataEntry As System.Windows.Forms.Button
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
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button

    ''' <summary>
    ''' Declared without an access modifier, so in a VB class it is Private to this form.
    ''' </summary>
    Const BLOCK_SIZE As Integer = 512   'Number of bytes in each page in the Lenze chip
    ''' <summary>
    ''' Used as the starting value of m_stateRetryCount below, so every new form instance begins
    ''' with 3 retries available.
    ''' </summary>
    Const RETRY_COUNT As Integer = 3    'Number of retries

    Private m_errorMsg As String = ""           'Holds any returned errors (empty when all is well)
    ''' <summary>
    ''' This counter is separate from the constant. Code can use it up and refill it from
    ''' RETRY_COUNT without changing the limit itself.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT    'Will allow the state machine to retry any number of times
    ''' <summary>
    ''' A new instance always starts the state machine here. Opening the form again with a new
    ''' instance restarts the sequence rather than resuming it.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE    'Present state in the loader state machine
    ''' <summary>
    ''' Both helpers are created by field initializers, which run before the constructor body. Each
    ''' form instance owns its own pair.
    ''' </summary>
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    Private m_FileUtils As New class_FileUtils
    ''' <summary>
    ''' Starts as Nothing. In VB, the = operator treats Nothing and "" as equal, so a check written
    ''' as = "" cannot tell an unset address from a blank one. Use IsNothing or Is Nothing for that.
    ''' </summary>
    Private m_engineAddress As String = Nothing
    ''' <summary>
    ''' Kept apart from m_engineAddress so that the displayed form can differ from the value stored
    ''' for the engine.
    ''' </summary>
    Private m_engineAddressDisplay As String = Nothing   'In some instances, the address may be reported as the High-Byte and Low-Byte instead of the complete address. Low_Byte is always unique per engine.

    ''' <summary>
    ''' InitializeComponent creates and places every control declared above. Any code that reads or
    ''' sets those controls has to run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form cleanup still runs even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization and other managed objects
            ' must not be touched. The components check also covers a form to which the designer
            ' added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Lets the base Form release its window handle and child controls, whichever path
            ' reached this method.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
