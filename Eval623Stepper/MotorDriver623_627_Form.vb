' Declares the controls and private state behind the motor-driver form. The controls are
' WithEvents fields, and the settings are cached in Byte, Boolean and Integer fields. The
' constructor calls InitializeComponent, and Dispose releases the component container before
' letting the base Form clean up. Only after construction do the control fields refer to live
' controls that can raise events.
Imports System.Threading
Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MotorDriver623_627_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents, so a handler with a Handles clause for it is attached
    ''' only once InitializeComponent assigns the field; until then the field is Nothing and no
    ''' events fire.
    ''' </summary>
    Friend WithEvents SetPos2LSB_NumUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents SetPos2LSB_TB As System.Windows.Forms.TrackBar
    Friend WithEvents Pos1MSB_Label As System.Windows.Forms.Label
    Friend WithEvents Pos1LSB_Label As System.Windows.Forms.Label
    Friend WithEvents Pos2MSB_Label As System.Windows.Forms.Label
    Friend WithEvents Pos2LSB_Label As System.Windows.Forms.Label
    Friend WithEvents SetMotorPosition_GB As System.Windows.Forms.GroupBox
    Friend WithEvents FS2StallEn_TB As System.Windows.Forms.TrackBar
    Friend WithEvents SetMotorPositionButPID3 As System.Windows.Forms.Button
    Friend WithEvents AssignDynamicID_GB As System.Windows.Forms.GroupBox
    Friend WithEvents AID3_But As System.Windows.Forms.Button
    Friend WithEvents AID2_But As System.Windows.Forms.Button
    Friend WithEvents AID1_But As System.Windows.Forms.Button
    Friend WithEvents IboostEN_CB As System.Windows.Forms.CheckBox
    Friend WithEvents AccShape_CB As System.Windows.Forms.CheckBox
    Friend WithEvents TSTAB_CoB As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTsba As System.Windows.Forms.Label
    Friend WithEvents UV3Thr_label As System.Windows.Forms.Label
    Friend WithEvents UV3Thr_TB As System.Windows.Forms.TrackBar
    Friend WithEvents UV3Thr_NumUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ReadByIDBut As System.Windows.Forms.Button
    Friend WithEvents GetStatusBut As System.Windows.Forms.Button
    Friend WithEvents GetStatusGB As System.Windows.Forms.GroupBox
    Friend WithEvents SetPos2MButPID5 As System.Windows.Forms.Button
    Friend WithEvents SetMotorPositionButPID4 As System.Windows.Forms.Button
    Friend WithEvents Scripting_GB As System.Windows.Forms.GroupBox
    Friend WithEvents LoadScriptBut As System.Windows.Forms.Button
    Friend WithEvents StopScriptBut As System.Windows.Forms.Button
    Friend WithEvents RunScriptOnceBut As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents Timer_Script As System.Windows.Forms.Timer
    Friend WithEvents Stops_GB As System.Windows.Forms.GroupBox
    Friend WithEvents HardStopPID1But As System.Windows.Forms.Button
    Friend WithEvents SoftStopPID2But As System.Windows.Forms.Button
    Friend WithEvents SoftStopPID1But As System.Windows.Forms.Button
    Friend WithEvents HardStopPID2But As System.Windows.Forms.Button
    Friend WithEvents Set_GB As System.Windows.Forms.GroupBox
    Friend WithEvents GotoSleepBut As System.Windows.Forms.Button
    Friend WithEvents ResetPosPID2But As System.Windows.Forms.Button
    Friend WithEvents GotoSecPosPID2But As System.Windows.Forms.Button
    Friend WithEvents GotoSecPosPID1But As System.Windows.Forms.Button
    Friend WithEvents ResetPosPID1But As System.Windows.Forms.Button
    Friend WithEvents SetPosParamsBut As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RunScriptForeverBut As System.Windows.Forms.Button
    Friend WithEvents PauseScriptBut As System.Windows.Forms.Button
    Friend WithEvents FileNameTB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LogoONPB As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SaveAsScriptBut As System.Windows.Forms.Button
    Friend WithEvents OTPparamsGB As System.Windows.Forms.GroupBox
    Friend WithEvents GetOTPBut As System.Windows.Forms.Button
    Friend WithEvents SetOTPBut As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBoxOTP_data As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDownOTP_Address As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GetBemf_GB As System.Windows.Forms.GroupBox
    Friend WithEvents GetBemfBut As System.Windows.Forms.Button

    ' Definition of global variables
    Private myFTDI As OnFTDI.clsFTDIMPSSE
    ''' <summary>
    ''' These helper objects are only declared here and start as Nothing; any code that uses them
    ''' must run after they are assigned.
    ''' </summary>
    Private myLin As SolleNex.clsLIN
    Private MasterTimer As CTimer
    Private Node As CNode
    Private Scripting As CScripting

    ''' <summary>
    ''' The DataTable is declared without an instance, so it stays Nothing until something creates
    ''' it.
    ''' </summary>
    Private FrameDataTable As System.Data.DataTable
    ' Local Variables
    Private myVMax As Byte
    ''' <summary>
    ''' Every cached setting is a Byte, which limits each value to 0 through 255; assigning a larger
    ''' numeric value raises an OverflowException unless integer overflow checks are turned off.
    ''' </summary>
    Private myVMin As Byte
    Private myIrun As Byte
    Private myIhold As Byte
    Private myVMax2 As Byte
    Private myVMin2 As Byte
    Private myAcceleration As Byte
    Private myStepmode As Byte
    Private myTstab As Byte
    Private myMinSamples As Byte
    Private myFS2StallEn As Byte
    Private myAbsThr As Byte
    Private myUV3Thr As Byte

    ''' <summary>
    ''' Each of these four position fields is a separate Byte, so each holds 0 to 255 on its own and
    ''' no combined wider value is stored here.
    ''' </summary>
    Private myPos1MSB As Byte
    Private myPos1LSB As Byte
    Private myPos2MSB As Byte
    Private myPos2LSB As Byte
    ''' <summary>
    ''' Unlike the Byte fields above, this is a 32-bit signed Integer, so it can hold negative
    ''' values and values above 255.
    ''' </summary>
    Private mySecureposition As Integer

    ''' <summary>
    ''' These flags default to False until something sets them.
    ''' </summary>
    Private myShaftBit As Boolean
    Private myPWMBit As Boolean
    Private myAccShapeBit As Boolean
    Private myIboostEnBit As Boolean
    Private myPWMJitterEnableBit As Boolean
    Private myDC100StEnBit As Boolean

    ''' <summary>
    ''' A ULong counter runs from 0 up to 18446744073709551615 and cannot hold a negative value.
    ''' </summary>
    Private myCounter As ULong

    ''' <summary>
    ''' There are eleven numbered Byte fields, from 0 through 10, plus a separate dummy field, and
    ''' all of them start at 0.
    ''' </summary>
    Private myPID0 As Byte
    Private myPID1 As Byte
    Private myPID2 As Byte
    Private myPID3 As Byte
    Private myPID4 As Byte
    Private myPID5 As Byte
    Private myPID6 As Byte
    Private myPID7 As Byte
    Private myPID8 As Byte
    Private myPID9 As Byte
    Private myPID10 As Byte
    Private myPIDDummy As Byte

    ''' <summary>
    ''' This is a single Byte, so it holds 0 to 255 and defaults to 0.
    ''' </summary>
    Private myNAD As Byte

    ''' <summary>
    ''' InitializeComponent must run first, because until it runs every control field is Nothing and
    ''' touching one would throw a NullReferenceException.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the components throws an
        ' exception.
        Try
            ' When disposing is False, managed components are skipped; AndAlso also skips the call
            ' when the container was never created, which avoids a NullReferenceException.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
