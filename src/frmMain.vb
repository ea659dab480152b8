' Partial declaration of the main window that holds its designer-created parts: a toolbar, a menu
' strip, a status strip with a progress bar, a serial port, several timers, file dialogs and two
' AI20 controls. Each of these is declared WithEvents, so their events can be bound with Handles
' clauses on this class. Dispose releases the designer's component container before the base form
' cleans up. A short set of fields then holds port settings, data, status and timeout state shared
' by the form's methods.
Imports System.IO.Ports
Imports System.Resources


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' Managed components are released only on an explicit Dispose; when disposing is
            ' False, other managed objects must not be touched. components stays Nothing if the
            ' designer never created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SerialSetting As AI20.PortSetting
    Friend WithEvents tspTool As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbWrite As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRead As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbReboot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCon As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblstatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspb1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents msp1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiModule As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWrite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiReboot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCommunication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiViewHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrDispDelay As System.Windows.Forms.Timer
    ''' <summary>
    ''' SerialPort raises DataReceived on a worker thread, so any handler that updates controls must
    ''' marshal the update to the UI thread.
    ''' </summary>
    Friend WithEvents SerialComm1 As System.IO.Ports.SerialPort
    Friend WithEvents autoReadTmr As System.Windows.Forms.Timer
    Friend WithEvents tmrClr As System.Windows.Forms.Timer
    Friend WithEvents tmrDelayConnect As System.Windows.Forms.Timer
    Friend WithEvents sfdl1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdl1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents serialTmr As System.Windows.Forms.Timer
    Friend WithEvents ConfigAi As AI20.ConfigAi
    Friend WithEvents tsmiUpgrade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

#Region "Variable"
    ''' <summary>
    ''' Public, so code outside this form can read or replace the saved port configuration.
    ''' </summary>
    Public saveportCfg As PortConfig
    Public data As DataConfig
    Private lblstatus As ToolStripStatusLabel
    ''' <summary>
    ''' A Boolean field starts False until code sets it.
    ''' </summary>
    Private timeOutFlag As Boolean
    ''' <summary>
    ''' Dim at class level gives a Private field, which is Nothing until a form instance is
    ''' assigned.
    ''' </summary>
    Dim frmConnect1 As frmConnect
    Private EventClr As EventButton
    ''' <summary>
    ''' The array is Nothing until it is created, so it must be sized before any element is used.
    ''' </summary>
    Private lblUnits() As Label
#End Region

End Class
