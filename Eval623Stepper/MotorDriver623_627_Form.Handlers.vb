' Windows Forms event handlers for a test panel that talks to a stepper motor driver node over LIN
' through a USB adapter. Load opens the board, sets the default PID bytes and node address, and
' locks every group except ID assignment. Shown then builds CTimer, CNode and CScripting in that
' order and creates the frame table. Until Shown has run, Node and Scripting are Nothing. Each
' slider and numeric field pair mirrors its partner and stores the value in a form field, while
' the buttons forward commands to Node or Scripting. write_message turns every frame into a row of
' FrameDataTable, which LINDGV displays.
Imports System
Imports System.IO.Ports
Imports System.Threading 'Thread
Imports System.Linq           'LINQ
Imports System.Data           'DataView und DataTable
Imports System.Data.SqlClient 'Zugriff auf Daten
Imports System.Text
Imports LibFTDI2xx
Imports LibFTDI2xx.FT245BM
Imports LibFTDI2xx.StatusBits
Imports System.Timers.Timer


Partial Public Class MotorDriver623_627_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the full status, then unlocks the groups. Get_FullStatus is only enabled once
    ''' AssignID_click has run, so the panel unlocks in this order: Load, then assign ID, then full
    ''' status.
    ''' </summary>
    Private Sub Get_FullStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Get_FullStatus.Click

        Node.PID7_Get_FullStatus()

        ' Re-enables the controls that SetAllGroupBoxesDisable turned off, except the script run,
        ' pause, stop and save buttons, which this call leaves as they were.
        SetAllGroupBoxesEnable()


    End Sub

    Private Sub GetActualPosition_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetActualPosition.Click

        Node.PID6_GetActualPos()

    End Sub


    Private Sub MotorDriver623_627_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' MasterTimer is still Nothing here, so the hand-over branch in CommBoardInit is skipped.
        ' The adapter and LIN objects reach CTimer through its constructor in Shown instead.
        CommBoardInit()

        ' A temporary data source; CreateFrameDataTable replaces it once the form is shown.
        LINDGV.DataSource = GetDataTable()


        ' The three partial-assignment buttons stay off until AssignID_click calls
        ' Enable_Assigned_Buttons.
        AID1_But.Enabled = False
        AID2_But.Enabled = False
        AID3_But.Enabled = False


        ' The bytes sent by the assignment buttons: AID1 sends PID0 to PID3, AID2 sends PID4 to
        ' PID7, and AID3 sends PID8 to PID10 plus the dummy. The PID properties below can change
        ' them before a click.
        myPID0 = 202  '0xCA
        myPID1 = 139  '0x8B
        myPID2 = 76   '0x4C
        myPID3 = 13   '0x0D

        myPID4 = 142  '0x8E
        myPID5 = 207  '0xCF
        myPID6 = 80   '0x50
        myPID7 = 17   '0x11

        myPID8 = 146  '0x92
        myPID9 = 211  '0xD3
        myPID10 = 20  '0x14

        ' Fills the fourth byte slot of the third assignment, because only three real PIDs are
        ' left for it.
        myPIDDummy = 255   'Dummy PID

        ' AID handlers read this field directly, while the PID1 and PID2 stop buttons read it
        ' through the NAD property, so both always see the same value.
        myNAD = 17      'NodeAdress = 0x11 (17)


        ' After this only the ID assignment group is usable; the second line turns it back on
        ' because the disable routine also switched it off.
        SetAllGroupBoxesDisable()
        AssignDynamicID_GB.Enabled = True


    End Sub

    ''' <summary>
    ''' Opens the USB-to-LIN board: the FTDI adapter and the LIN object on it. CTimer calls it again
    ''' after a LIN error, when MasterTimer exists and takes the new objects.
    ''' </summary>
    Public Sub CommBoardInit()

        ' CreateObject makes new late-bound COM instances by ProgID on every call. Any object
        ' still holding the old instances must be given the new ones, which is what the
        ' MasterTimer branch does.
        myFTDI = CreateObject("OnFTDI.clsFTDIMPSSE")
        myLin = CreateObject("SolleNex.clsLIN")
        ' The LIN object works through the adapter object, so the adapter must be created first.
        myLin.Initialize(myFTDI)

        If MasterTimer IsNot Nothing Then
            MasterTimer.FTDI = myFTDI
            MasterTimer.LIN = myLin
        End If

    End Sub

    ''' <summary>
    ''' Called only from AssignID_click, which unlocks the three step-by-step assignment buttons.
    ''' </summary>
    Private Sub Enable_Assigned_Buttons()

        AID1_But.Enabled = True
        AID2_But.Enabled = True
        AID3_But.Enabled = True

    End Sub

    Private Sub MotorDriver623_627_Form_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


        ' The order matters: CNode takes the timer and CScripting takes both node and timer.
        ' Reordering would pass Nothing into the constructors.
        MasterTimer = New CTimer(myLin, myFTDI)
        Node = New CNode(0, MasterTimer)
        Scripting = New CScripting(Node, MasterTimer)

        ' write_message adds rows to FrameDataTable, which exists only after this call. This also
        ' replaces the data source assigned in MotorDriver623_627_Form_Load.
        CreateFrameDataTable()

    End Sub

    'Design Properties
    Public Property PWMBit As Boolean
        Get
            Return myPWMBit
        End Get
        Set(ByVal value As Boolean)
            myPWMBit = value
        End Set
    End Property
    ''' <summary>
    ''' Each property only reads and writes its backing field. Setting one from code does not update
    ''' the matching check box, while ticking the box does update the field.
    ''' </summary>
    Public Property AccShapeBit As Boolean
        Get
            Return myAccShapeBit
        End Get
        Set(ByVal value As Boolean)
            myAccShapeBit = value
        End Set
    End Property
    Public Property IboostEnBit As Boolean
        Get
            Return myIboostEnBit
        End Get
        Set(ByVal value As Boolean)
            myIboostEnBit = value
        End Set
    End Property
    Public Property DC100StEnBit As Boolean
        Get
            Return myDC100StEnBit
        End Get
        Set(ByVal value As Boolean)
            myDC100StEnBit = value
        End Set
    End Property
    ''' <summary>
    ''' A new PID value takes effect on the next AID button click, because those handlers read the
    ''' fields at click time.
    ''' </summary>
    Public Property PID0 As Byte
        Get
            Return myPID0
        End Get
        Set(ByVal value As Byte)
            myPID0 = value
        End Set
    End Property
    Public Property PID1 As Byte
        Get
            Return myPID1
        End Get
        Set(ByVal value As Byte)
            myPID1 = value
        End Set
    End Property
    Public Property PID2 As Byte
        Get
            Return myPID2
        End Get
        Set(ByVal value As Byte)
            myPID2 = value
        End Set
    End Property
    Public Property PID3 As Byte
        Get
            Return myPID3
        End Get
        Set(ByVal value As Byte)
            myPID3 = value
        End Set
    End Property
    Public Property PID4 As Byte
        Get
            Return myPID4
        End Get
        Set(ByVal value As Byte)
            myPID4 = value
        End Set
    End Property
    Public Property PID5 As Byte
        Get
            Return myPID5
        End Get
        Set(ByVal value As Byte)
            myPID5 = value
        End Set
    End Property
    Public Property PID6 As Byte
        Get
            Return myPID6
        End Get
        Set(ByVal value As Byte)
            myPID6 = value
        End Set
    End Property
    Public Property PID7 As Byte
        Get
            Return myPID7
        End Get
        Set(ByVal value As Byte)
            myPID7 = value
        End Set
    End Property
    Public Property PID8 As Byte
        Get
            Return myPID8
        End Get
        Set(ByVal value As Byte)
            myPID8 = value
        End Set
    End Property
    Public Property PID9 As Byte
        Get
            Return myPID9
        End Get
        Set(ByVal value As Byte)
            myPID9 = value
        End Set
    End Property
    Public Property PID10 As Byte
        Get
            Return myPID10
        End Get
        Set(ByVal value As Byte)
            myPID10 = value
        End Set
    End Property
    Public Property PIDDummy As Byte
        Get
            Return myPIDDummy
        End Get
        Set(ByVal value As Byte)
            myPIDDummy = value
        End Set
    End Property
    ''' <summary>
    ''' Changing NAD changes the address used by later assignment and stop commands. Earlier frames
    ''' are not resent.
    ''' </summary>
    Public Property NAD As Byte
        Get
            Return myNAD
        End Get
        Set(ByVal value As Byte)
            myNAD = value
        End Set
    End Property


    ''' <summary>
    ''' Builds one five-column row from a frame and appends it to FrameDataTable. The ByRef
    ''' arguments are only read. FrameDataTable must already exist, so this may only be called after
    ''' Shown.
    ''' </summary>
    Public Overloads Sub write_message(ByRef Time As Date, ByRef ID As Byte, ByRef Data As Byte(), ByRef Checksum As Byte,
                              Optional ByVal ReadingFrame As Boolean = False,
                              Optional ByVal Target As String = Nothing, Optional ByVal Comment As String = Nothing,
                              Optional ByVal dcm As Integer = 1)

        'optional dcm: The last data element is the checksum, respectively PID when reading
        'so there is no need to give it to the user display parameters


        'dcm to modify to not print the check sum align with target doc
        Dim txt As String = "{0:T}.{1}"
        Dim thismsg As String() 'stores the the values to be written at a time
        ' With a long time pattern of HH:mm:ss, a time of 12:00:00 plus 7 ms gives "12:00:00.007".
        ' D3 pads the milliseconds to three digits.
        Dim TimeStr As String = String.Format(txt, Time, Time.Millisecond.ToString("D3")) 'combines the time with its ms string
        Dim i As Integer
        ' Nothing stands for a missing response. The row then has an empty checksum column and "
        ' No response!" appended to the comment.
        If Data Is Nothing Then

            ' And 63 keeps the low six bits, so the two LIN parity bits of the protected ID drop
            ' out. For example 202 (0xCA) is shown as "0A".
            thismsg = New String() {TimeStr, (ID And 63).ToString("X2"), "No response", "", Comment & ", No response! "}
        Else

            Dim Message As New Text.StringBuilder
            ' Read frames get one leading space, so their data column is shifted by one character
            ' compared with written frames.
            If ReadingFrame = True Then

                Message.Append(" ")

            End If
            ' Prints indices 0 to Length - dcm. With the default dcm of 1 and 9 bytes, indices 0
            ' to 7 are printed and the last byte is left out. A dcm of 0 prints every byte, and a
            ' dcm larger than the length prints nothing.
            For i = 0 To Data.Length - dcm
                Message.Append(Data(i).ToString("X2"))
                Message.Append(" ")
            Next
            ' The checksum is formatted separately as two hex digits, for example 5 becomes "05".
            thismsg = New String() {TimeStr, (ID And 63).ToString("X2"), Message.ToString, Checksum.ToString("X2"), Comment}

        End If

        ' Checked before the new row is added, so the test sees the grid as it was before this
        ' frame. It re-enables the save button that ClearDat_But_Click and SetAllGroupBoxesDisable
        ' turn off.
        If LINDGV.Rows.Count = 1 Then
            SaveAsScriptBut.Enabled = True
        End If

        ' The five strings fill Time, ID, Data, Chksum and Cmmnt in the column order built by
        ' CreateFrameDataTable. A different array length would not match that layout.
        FrameDataTable.Rows.Add(thismsg)

        ' The grid's last row is given the row count as its header text, so rows are numbered 1,
        ' 2, 3 and so on as they arrive.
        LINDGV.Rows(LINDGV.Rows.Count - 1).HeaderCell.Value = LINDGV.Rows.Count.ToString

        ' Keeps the newest 13 rows in view. With 20 rows the first visible index is 7, so rows 7
        ' to 19 are shown; with fewer than 13 rows the view stays at the top.
        If LINDGV.RowCount < 13 Then
            LINDGV.FirstDisplayedScrollingRowIndex = 0
        Else
            LINDGV.FirstDisplayedScrollingRowIndex = LINDGV.RowCount - 13
        End If

    End Sub

    Private Sub Vmax_TB1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vmax_TB1.Scroll

        ' Setting the numeric field raises its ValueChanged, which writes the same value back to
        ' the track bar and the field. Assigning a track bar value does not raise Scroll, so the
        ' pair does not loop.
        VMax_NumUpDown.Value = Vmax_TB1.Value
        ' The conversion to Byte throws OverflowException above 255, so the track bar maximum must
        ' stay at or below 255.
        myVMax = Vmax_TB1.Value

    End Sub

    Private Sub VMax_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VMax_NumUpDown.ValueChanged

        ' A TrackBar throws ArgumentOutOfRangeException for a value outside its Minimum and
        ' Maximum. The numeric field's range must therefore stay inside the track bar's range. The
        ' Decimal value is converted to Integer on assignment.
        Vmax_TB1.Value = VMax_NumUpDown.Value
        myVMax = VMax_NumUpDown.Value

    End Sub

    Private Sub SetDualPos_But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDualPos_But.Click

        Node.PID0_SetDualPos()

    End Sub

    Private Sub Vmin_TB1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vmin_TB1.Scroll

        ' Same mirroring as the VMax pair, with the value stored in myVMin.
        VMin_NumUpDown.Value = Vmin_TB1.Value
        myVMin = Vmin_TB1.Value


    End Sub

    Private Sub VMin_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VMin_NumUpDown.ValueChanged

        Vmin_TB1.Value = VMin_NumUpDown.Value
        myVMin = VMin_NumUpDown.Value

    End Sub

    Private Sub LINDGV_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles LINDGV.CellFormatting

        ' The colour depends only on whether the table has any rows, not on the cell. Every cell
        ' turns yellow once the first frame is logged and grey again after a clear.
        If FrameDataTable.Rows.Count <> 0 Then

            e.CellStyle.SelectionBackColor = Color.LimeGreen
            e.CellStyle.BackColor = Color.Yellow

        Else
            e.CellStyle.SelectionBackColor = Color.Gray
            e.CellStyle.BackColor = Color.LightGray

        End If

    End Sub

    ''' <summary>
    ''' Creates the five string columns that write_message fills, binds them to LINDGV and sets the
    ''' column widths. Each column first gets its index as a name and is then renamed; the grid
    ''' shows the final names.
    ''' </summary>
    Private Sub CreateFrameDataTable()

        Dim col(5) As Data.DataColumn

        FrameDataTable = New System.Data.DataTable("Nodes")

        For i As Integer = 0 To 4

            col(i) = New Data.DataColumn(i.ToString())
            col(i).DataType = GetType(String)
            Select Case i
                Case 0
                    col(i).ColumnName = "Time"
                Case 1
                    col(i).ColumnName = "ID"
                Case 2
                    col(i).ColumnName = "Data"
                Case 3
                    col(i).ColumnName = "Chksum"
                Case 4
                    col(i).ColumnName = "Cmmnt"

            End Select

            FrameDataTable.Columns.Add(col(i))

        Next

        ' Binding makes the grid generate one column per table column in the same order. That is
        ' why Columns(0) to Columns(4) below exist and match Time to Cmmnt.
        LINDGV.DataSource = FrameDataTable

        'Formatting the DataGridView 

        Dim DataGridView_Column_Time As DataGridViewColumn = LINDGV.Columns(0)
        Dim DataGridView_Column_ID As DataGridViewColumn = LINDGV.Columns(1)
        Dim DataGridView_Column_Data As DataGridViewColumn = LINDGV.Columns(2)
        Dim DataGridView_Column_Checksum As DataGridViewColumn = LINDGV.Columns(3)
        Dim DataGridView_Column_Comment As DataGridViewColumn = LINDGV.Columns(4)

        DataGridView_Column_Time.Width = 100
        DataGridView_Column_ID.Width = 40
        DataGridView_Column_Data.Width = 200
        ' Only the first four widths are set; the comment column keeps the grid's default width.
        DataGridView_Column_Checksum.Width = 60


    End Sub

    Private Sub ClearDat_But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearDat_But.Click

        ' Clear removes the rows but keeps the columns, so write_message can keep appending
        ' afterwards.
        FrameDataTable.Clear()
        SaveAsScriptBut.Enabled = False

    End Sub

    Private Sub Timer_0_1s_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_0_1s.Tick

        ' myCounter is never reset, so the sequence carries on across stop and start. Ticks 1 to 9
        ' read the position, tick 10 reads full status, ticks 11 to 19 read the position again,
        ' and so on.
        myCounter += 1

        If (myCounter Mod 10) = 0 Then
            Node.PID7_Get_FullStatus()
        Else
            Node.PID6_GetActualPos()

        End If


    End Sub

    Private Sub GetActualPosStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetActualPosStart.Click

        ' Start and Stop swap their enabled states, so only one of them can be clicked at a time.
        Timer_0_1s.Start()
        GetActualPosStop.Enabled = True
        GetActualPosStart.Enabled = False

    End Sub

    Private Sub GetActualPosStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetActualPosStop.Click

        Timer_0_1s.Stop()
        GetActualPosStop.Enabled = False
        GetActualPosStart.Enabled = True


    End Sub

    Private Sub Irun_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Irun_NumUpDown.ValueChanged

        ' Same mirroring pattern as the VMax pair: the track bar follows the field, and both paths
        ' store the same value in myIrun.
        Irun_TB.Value = Irun_NumUpDown.Value
        myIrun = Irun_NumUpDown.Value

    End Sub

    Private Sub Irun_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Irun_TB.Scroll

        Irun_NumUpDown.Value = Irun_TB.Value
        myIrun = Irun_TB.Value

    End Sub

    Private Sub Ihold_NumUpDown_Value_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ihold_NumUpDown.ValueChanged

        ' Mirrors the hold-current field into its track bar and stores it in myIhold.
        Ihold_TB.Value = Ihold_NumUpDown.Value
        myIhold = Ihold_NumUpDown.Value

    End Sub

    Private Sub Ihold_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ihold_TB.Scroll

        Ihold_NumUpDown.Value = Ihold_TB.Value
        myIhold = Ihold_TB.Value

    End Sub

    Private Sub VMax_NumUpDown2_Value_changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VMax_NumUpDown2.ValueChanged

        ' The second VMax pair writes to myVMax2, which is kept separate from myVMax of the first
        ' pair.
        VmaxTB2.Value = VMax_NumUpDown2.Value
        myVMax2 = VMax_NumUpDown2.Value

    End Sub

    Private Sub VmaxTB2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VmaxTB2.Scroll

        VMax_NumUpDown2.Value = VmaxTB2.Value
        myVMax2 = VmaxTB2.Value

    End Sub

    Private Sub VMin_NumUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VMin_NumUpDown2.ValueChanged

        VminTB2.Value = VMin_NumUpDown2.Value
        myVMin2 = VMin_NumUpDown2.Value

    End Sub

    ''' <summary>
    ''' Unlike the other track bars, this one handles ValueChanged rather than Scroll, so it also
    ''' fires when VMin_NumUpDown2 sets it. The exchange stops there because NumericUpDown raises no
    ''' event when it is given its current value.
    ''' </summary>
    Private Sub VminTB2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VminTB2.ValueChanged

        VMin_NumUpDown2.Value = VminTB2.Value
        myVMin2 = VminTB2.Value

    End Sub

    Private Sub Accelartion_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Accelartion_NumUpDown.ValueChanged

        ' Mirrors the acceleration field into its track bar and stores it in myAcceleration.
        AccelerationTB.Value = Accelartion_NumUpDown.Value
        myAcceleration = Accelartion_NumUpDown.Value

    End Sub

    Private Sub AccelerationTB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccelerationTB.Scroll

        Accelartion_NumUpDown.Value = AccelerationTB.Value
        myAcceleration = AccelerationTB.Value

    End Sub
    Private Sub StepMode_CB_IndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepMode_CB.SelectedIndexChanged

        ' Matches on the exact item text; the leading digit of each item is the stored code. An
        ' item with any other text leaves myStepmode unchanged.
        Select Case StepMode_CB.SelectedItem
            Case "0 - Half Step"
                myStepmode = 0
            Case "1 - 1/4 uStepping"
                myStepmode = 1
            Case "2 - 1/8 uStepping"
                myStepmode = 2
            Case "3 - 1/16 uStepping"
                myStepmode = 3

        End Select

    End Sub

    Private Sub SecPos_NumUpDown_Value_changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecPos_NumUpDown.ValueChanged

        ' The secure position uses the same mirrored pair pattern. LogoONPB sets it to 1024, so
        ' the track bar's range must allow that value.
        SecPosTB.Value = SecPos_NumUpDown.Value
        mySecureposition = SecPos_NumUpDown.Value

    End Sub

    Private Sub SecPosTB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecPosTB.Scroll

        SecPos_NumUpDown.Value = SecPosTB.Value
        mySecureposition = SecPosTB.Value

    End Sub

    Private Sub PWMJitt_CB_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PWMJitt_CB.CheckedChanged

        ' Equivalent to copying Checked into the field; the same holds for the other check box
        ' handlers below.
        If PWMJitt_CB.Checked = True Then
            myPWMJitterEnableBit = True
        Else
            myPWMJitterEnableBit = False

        End If

    End Sub

    Private Sub Shaft_CB_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Shaft_CB.CheckedChanged

        If Shaft_CB.Checked = True Then
            myShaftBit = True
        Else
            myShaftBit = False

        End If

    End Sub

    Private Sub MinSamples_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinSamples_NumUpDown.ValueChanged

        ' Mirrors the minimum samples field into its track bar and stores it in myMinSamples.
        MinSamples_TB.Value = MinSamples_NumUpDown.Value
        myMinSamples = MinSamples_NumUpDown.Value

    End Sub

    Private Sub MinSamples_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinSamples_TB.Scroll

        MinSamples_NumUpDown.Value = MinSamples_TB.Value
        myMinSamples = MinSamples_TB.Value

    End Sub

    Private Sub FS2StallEn_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FS2StallEn_NumUpDown.ValueChanged

        ' Mirrors FS2StallEn into its track bar and stores it in myFS2StallEn.
        FS2StallEn_TB.Value = FS2StallEn_NumUpDown.Value
        myFS2StallEn = FS2StallEn_NumUpDown.Value

    End Sub

    Private Sub FS2StallEn_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FS2StallEn_TB.Scroll

        FS2StallEn_NumUpDown.Value = FS2StallEn_TB.Value
        myFS2StallEn = FS2StallEn_TB.Value

    End Sub

    Private Sub AbsThr_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsThr_NumUpDown.ValueChanged

        ' Mirrors the absolute threshold into its track bar and stores it in myAbsThr.
        AbsThr_TB.Value = AbsThr_NumUpDown.Value
        myAbsThr = AbsThr_NumUpDown.Value

    End Sub

    Private Sub AbsThr_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsThr_TB.Scroll

        AbsThr_NumUpDown.Value = AbsThr_TB.Value
        myAbsThr = AbsThr_TB.Value

    End Sub

    Private Sub DC100StEn_CB_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DC100StEn_CB.CheckedChanged

        If DC100StEn_CB.Checked = True Then
            myDC100StEnBit = True
        Else
            myDC100StEnBit = False

        End If

    End Sub

    Private Sub SetMotorParamsBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMotorParamsBut.Click

        ' The send methods take no arguments, so the frame depends on the field values at the
        ' moment of the click.
        Node.PID0_SetMotorParam()

    End Sub

    Private Sub Set_StallParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetStallParamsBut.Click

        ' Sends the stall parameters with the values stored at click time.
        Node.PID0_SetStallParam()

    End Sub

    Private Sub SetPos1MSB_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos1MSB_NumUpDown.ValueChanged

        ' Each position is split into separate MSB and LSB controls, and each part is stored in
        ' its own field.
        SetPos1MSB_TB.Value = SetPos1MSB_NumUpDown.Value
        myPos1MSB = SetPos1MSB_NumUpDown.Value
    End Sub

    Private Sub SetPos1MSB_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos1MSB_TB.Scroll

        SetPos1MSB_NumUpDown.Value = SetPos1MSB_TB.Value
        myPos1MSB = SetPos1MSB_TB.Value
    End Sub

    Private Sub SetPos1LSB_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos1LSB_NumUpDown.ValueChanged

        SetPos1LSB_TB.Value = SetPos1LSB_NumUpDown.Value
        myPos1LSB = SetPos1LSB_NumUpDown.Value
    End Sub

    Private Sub SetPos1LSB_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos1LSB_TB.Scroll

        SetPos1LSB_NumUpDown.Value = SetPos1LSB_TB.Value
        myPos1LSB = SetPos1LSB_TB.Value
    End Sub

    Private Sub SetPos2MSB_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos2MSB_NumUpDown.ValueChanged

        ' The second position follows the same MSB and LSB split into myPos2MSB and myPos2LSB.
        SetPos2MSB_TB.Value = SetPos2MSB_NumUpDown.Value
        myPos2MSB = SetPos2MSB_NumUpDown.Value
    End Sub

    Private Sub SetPos2MSB_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos2MSB_TB.Scroll

        SetPos2MSB_NumUpDown.Value = SetPos2MSB_TB.Value
        myPos2MSB = SetPos2MSB_TB.Value
    End Sub

    Private Sub SetPos2LSB_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos2LSB_NumUpDown.ValueChanged

        SetPos2LSB_TB.Value = SetPos2LSB_NumUpDown.Value
        myPos2LSB = SetPos2LSB_NumUpDown.Value
    End Sub

    Private Sub SetPos2LSB_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos2LSB_TB.Scroll

        SetPos2LSB_NumUpDown.Value = SetPos2LSB_TB.Value
        myPos2LSB = SetPos2LSB_TB.Value
    End Sub

    Private Sub SetMotorPositionButPID3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMotorPositionButPID3.Click

        ' Uses the stored position fields at the moment of the click.
        Node.PID3_SetPosition()

    End Sub

    Private Sub GetActPosBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub AssignID_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssignID.Click
        ' Runs the full assignment, then unlocks the three partial assignment buttons and the full
        ' status button, the next step towards unlocking the panel.
        Node.AssignID()
        Enable_Assigned_Buttons()

        Get_FullStatus.Enabled = True

    End Sub

    Private Sub AID1_But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AID1_But.Click

        ' Sends the node address with the first four PID bytes as they stand when the button is
        ' clicked.
        Node.AssignID1(myNAD, myPID0, myPID1, myPID2, myPID3)

    End Sub

    Private Sub AID2_But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AID2_But.Click

        ' Second part of the assignment: PID4 to PID7.
        Node.AssignID2(myNAD, myPID4, myPID5, myPID6, myPID7)


    End Sub

    Private Sub AID3_But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AID3_But.Click

        ' Third part of the assignment: PID8 to PID10 and the dummy byte.
        Node.AssignID3(myNAD, myPID8, myPID9, myPID10, myPIDDummy)


    End Sub

    Private Sub PWM_CB_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PWM_CB.CheckedChanged

        If PWM_CB.Checked = True Then
            myPWMBit = True
        Else
            myPWMBit = False

        End If


    End Sub

    Private Sub AccShape_CB_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccShape_CB.CheckedChanged

        If AccShape_CB.Checked = True Then
            myAccShapeBit = True
        Else
            myAccShapeBit = False

        End If

    End Sub

    Private Sub IboostEN_CB_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IboostEN_CB.CheckedChanged

        If IboostEN_CB.Checked = True Then
            myIboostEnBit = True
        Else
            myIboostEnBit = False

        End If

    End Sub

    Private Sub TSTAB_CoB_SelIdxChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSTAB_CoB.SelectedIndexChanged

        ' The stored code is the leading digit of the item text, 0 to 7. Text that matches no case
        ' leaves myTstab unchanged.
        Select Case TSTAB_CoB.SelectedItem
            Case "0 - 16 ms"
                myTstab = 0
            Case "1 - 22 ms"
                myTstab = 1
            Case "2 - 28 ms"
                myTstab = 2
            Case "3 - 32 ms"
                myTstab = 3
            Case "4 - 38 ms"
                myTstab = 4
            Case "5 - 44 ms"
                myTstab = 5
            Case "6 - 50 ms"
                myTstab = 6
            Case "7 - 56 ms"
                myTstab = 7

        End Select


    End Sub

    Private Sub UV3Thr_NumUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UV3Thr_NumUpDown.ValueChanged

        ' Mirrors the UV3 threshold into its track bar and stores it in myUV3Thr.
        UV3Thr_TB.Value = UV3Thr_NumUpDown.Value
        myUV3Thr = UV3Thr_NumUpDown.Value

    End Sub

    Private Sub UV3Thr_TB_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UV3Thr_TB.Scroll

        UV3Thr_NumUpDown.Value = UV3Thr_TB.Value
        myUV3Thr = UV3Thr_TB.Value

    End Sub

    Private Sub ReadByIDBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadByIDBut.Click

        Node.ReadByID()

    End Sub

    Private Sub GetStatusBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetStatusBut.Click

        Node.PID9_GetStatus()

    End Sub

    Private Sub SetMotorPositionButPID4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMotorPositionButPID4.Click

        ' Same kind of position command as the PID3 button, but through PID4.
        Node.PID4_SetPosition()

    End Sub

    Private Sub LoadScriptBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadScriptBut.Click

        ' Script actions are forwarded to Scripting; the form keeps no script state of its own.
        Scripting.LoadScriptFile()

    End Sub

    Private Sub RunScriptOnceBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunScriptOnceBut.Click

        Scripting.RunScriptOnce()

    End Sub

    Private Sub StopScriptBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopScriptBut.Click

        Scripting.StopScript()

    End Sub

    Private Sub ScriptTest1But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim repeat As Integer
        Dim frame(10) As Byte
        Dim pointer As Byte
        Dim i_command As Byte
        Dim comment As String

        repeat = 0
        pointer = 0
        i_command = 0

        comment = ""


        For i As Integer = 0 To 8

            For i_frame As Integer = 0 To frame.Length - 1

                frame(i_frame) = 0

            Next


            Scripting.GetScriptCommand(i, pointer, frame, i_command, comment, repeat)

        Next

    End Sub

    Private Sub ScriptTest2But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)




    End Sub

    Private Sub Timer_Script_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Script.Tick

        ' Every tick is handed to Scripting, which decides what to send on that tick.
        Scripting.Timer_Script_Tick50ms()
    End Sub

    Private Sub GotoSecPosPID2But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GotoSecPosPID2But.Click

        ' The PID1 and PID2 buttons pass the same command codes: 4 for secure position, 6 for
        ' reset, 15 for soft stop and 5 for hard stop. The text argument labels the action.
        Node.PID2(NAD, 4, "Go To Secure Position")

    End Sub

    Private Sub ResetPosPID2But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetPosPID2But.Click

        Node.PID2(NAD, 6, "Reset Position")

    End Sub

    Private Sub SoftStopPID2But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftStopPID2But.Click

        Node.PID2(NAD, 15, "Soft Stop")

    End Sub

    Private Sub HardStopPID2But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HardStopPID2But.Click

        Node.PID2(NAD, 5, "Hard Stop")

    End Sub

    Private Sub GotoSecPosPID1But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GotoSecPosPID1But.Click

        ' Same commands and codes as the PID2 buttons, sent through PID1.
        Node.PID1(NAD, 4, "Go To Secure Position")

    End Sub

    Private Sub ResetPosPID1But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetPosPID1But.Click

        Node.PID1(NAD, 6, "Reset Position")

    End Sub

    Private Sub SoftStopPID1But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftStopPID1But.Click

        Node.PID1(NAD, 15, "Soft Stop")

    End Sub

    Private Sub HardStopPID1But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HardStopPID1But.Click

        Node.PID1(NAD, 5, "Hard Stop")

    End Sub

    Private Sub SetPosParamsBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPosParamsBut.Click

        ' Sends the position parameters with the values stored at click time.
        Node.PID0_SetPosParam()

    End Sub

    Private Sub SetPos2MButPID5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPos2MButPID5.Click

        ' Sends both stored motor positions in one command.
        Node.Set_2MotorPositions()

    End Sub

    Private Sub RunScriptForeverBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunScriptForeverBut.Click

        Scripting.RunScriptForever()
    End Sub

    Private Sub PauseScriptBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseScriptBut.Click

        Scripting.PauseScript()
    End Sub

    Private Sub GotoSleepBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GotoSleepBut.Click

        Node.GoToSleep()

    End Sub

    Private Sub LogoONPB_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogoONPB.DoubleClick

        'This it is code used to write Values into all Numeric_ud fields + other objects without need to connect to
        'the device through clicking OpenBut.

        Irun_NumUpDown.Value = 10
        ' Each assignment raises the control's ValueChanged handler, which also moves the track
        ' bar and stores the field. Every value here must lie inside both controls' ranges.
        Ihold_NumUpDown.Value = 5

        VMax_NumUpDown2.Value = 10
        VMin_NumUpDown2.Value = 2

        Accelartion_NumUpDown.Value = 2

        SecPos_NumUpDown.Value = 1024

        ' Setting SelectedIndex raises SelectedIndexChanged, so myStepmode and myTstab follow the
        ' text of the item at that index.
        StepMode_CB.SelectedIndex = 3
        TSTAB_CoB.SelectedIndex = 0

        MinSamples_NumUpDown.Value = 7
        FS2StallEn_NumUpDown.Value = 7
        AbsThr_NumUpDown.Value = 1

        UV3Thr_NumUpDown.Value = 5

    End Sub

    ''' <summary>
    ''' Locks the whole panel, including the ID assignment group and the script buttons. Load
    ''' re-enables only the assignment group afterwards.
    ''' </summary>
    Private Sub SetAllGroupBoxesDisable()


        AssignDynamicID_GB.Enabled = False
        Get_FullStatus.Enabled = False
        GetStatusBut.Enabled = False
        ReadByIDBut.Enabled = False

        GetActualPositionBox.Enabled = False
        SetMotorParam_GB.Enabled = False
        SetStallParam_GB.Enabled = False
        SetMotorPosition_GB.Enabled = False
        GetBemf_GB.Enabled = False
        Stops_GB.Enabled = False
        Set_GB.Enabled = False
        RunScriptForeverBut.Enabled = False
        RunScriptOnceBut.Enabled = False
        PauseScriptBut.Enabled = False
        StopScriptBut.Enabled = False
        SaveAsScriptBut.Enabled = False


    End Sub

    ''' <summary>
    ''' Does not touch the four script run buttons or the save button; those stay as they were.
    ''' </summary>
    Private Sub SetAllGroupBoxesEnable()

        AssignDynamicID_GB.Enabled = True
        Get_FullStatus.Enabled = True
        GetStatusBut.Enabled = True
        ReadByIDBut.Enabled = True

        GetActualPositionBox.Enabled = True
        SetMotorParam_GB.Enabled = True
        SetStallParam_GB.Enabled = True
        GetBemf_GB.Enabled = True
        SetMotorPosition_GB.Enabled = True
        Stops_GB.Enabled = True
        Set_GB.Enabled = True

    End Sub

    Private Sub SaveAsScriptBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsScriptBut.Click

        Scripting.SaveScriptAs()
    End Sub

    Private Sub SetOTPBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetOTPBut.Click

        ' Accepts one or two hex digits for the OTP byte and pads a single digit with a leading
        ' zero, so "A" becomes "0A". For longer input only the first two characters are checked
        ' and used.
        Dim str_data As String
        Dim result As DialogResult
        Dim isletter As Integer = 0
        Dim chararr As Char()

        ' Empty input only shows the error. The later length test then fails, so nothing is sent.
        If TextBoxOTP_data.Text.Length < 1 Then
            System.Windows.Forms.MessageBox.Show("No input had been entered.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf TextBoxOTP_data.Text.Length < 2 Then
            ' The padding is written back into the text box, so the user sees "0A".
            TextBoxOTP_data.Text = "0" + TextBoxOTP_data.Text

        End If

        If TextBoxOTP_data.Text.Length > 1 Then

            chararr = TextBoxOTP_data.Text.ToCharArray(0, 2)

            For n = 0 To 1

                ' Counts characters outside 0 to 9, A to F and a to f among the first two
                ' characters.
                If ((chararr(n) > "9") Or (chararr(n) < "0")) And ((chararr(n) < "A") Or (chararr(n) > "F")) And ((chararr(n) < "a") Or (chararr(n) > "f")) Then

                    isletter += 1
                End If

            Next

            If isletter > 0 Then
                System.Windows.Forms.MessageBox.Show("Entered value must be hexadecimal number!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                ' Asks for confirmation before programming; answering No sends nothing.
                result = System.Windows.Forms.MessageBox.Show("In order to zap any bits, the target voltage needs to be 15V." + Environment.NewLine +
                                                              "Do you want to continue?", "Warning!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                If result = Windows.Forms.DialogResult.Yes Then


                    ' After the padding the length is at least 2 here, so this branch handles two
                    ' characters and converts the whole text.
                    If TextBoxOTP_data.Text.Length > 0 And TextBoxOTP_data.Text.Length < 3 Then

                        Node.program_OTP(NumericUpDownOTP_Address.Value, Convert.ToByte(TextBoxOTP_data.Text, 16))

                    ElseIf TextBoxOTP_data.Text.Length > 2 Then

                        ' Longer input is cut to its first two characters, so "1F7" is sent as
                        ' 0x1F, which is 31.
                        str_data = New String(chararr, 0, 2)
                        Node.program_OTP(NumericUpDownOTP_Address.Value, Convert.ToByte(str_data, 16))

                    End If

                End If

            End If

        End If

    End Sub

    Private Sub GetOTPBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetOTPBut.Click

        ' The value read back is placed in the same text box that Set uses, so clicking Set later
        ' writes it back unless it is edited first.
        TextBoxOTP_data.Text = Node.read_OTP(NumericUpDownOTP_Address.Value)

    End Sub

    Private Sub GetBemfBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetBemfBut.Click

        ' Requests the back EMF reading from Node.
        Node.PID10_GetBemf()

    End Sub

End Class
