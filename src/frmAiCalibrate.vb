''' <summary>
''' Lets the user adjust the zero and span calibration of one analog input, whose clsAiData is
''' handed to the constructor, by writing to a module through frmMain.SendCommand. On load it backs
''' up the current zero and span, shows them with four decimals, and starts a one-second timer that
''' polls and shows the live input value. The step buttons and the Enter key in the zero or span box
''' each write a new value as a hex-encoded float with a "W" request and then re-read the live
''' value; polling is paused around each write through disable_auto_read, enable_auto_read and the
''' m_ready flag. On closing, if zero or span differs from its backup by more than 0.0001, the user
''' chooses to save both to the module or to write the backups back. Every request starts with a
''' four-digit hex address followed by a four-digit hex length; writes then append the value.
''' </summary>
Public Class frmAiCalibrate


    ''' <summary>
    ''' Set only by the clsAiData constructor; Load, both properties and FormClosing dereference it.
    ''' </summary>
    Private m_aiData As clsAiData = Nothing
    Private strErrTitle As String = "Ai Calibrate - " & frmMain.ProgramName
    ''' <summary>
    ''' False only while tmrValue_Tick is reading; disable_auto_read and enable_auto_read wait for
    ''' it to become True again.
    ''' </summary>
    Private m_ready As Boolean = True
    ''' <summary>
    ''' Zero and span as they were when the form loaded; FormClosing compares the edited values
    ''' against these and writes them back if the user declines to save.
    ''' </summary>
    Private m_backup_zero As Single = 0
    Private m_backup_span As Single = 0
    ''' <summary>
    ''' Load puts an instance with status False into tmrValue.Tag.
    ''' </summary>
    Public Structure tmr_t
        Dim status As Boolean
    End Structure
    Private Enum zsp_e
        zero = 0
        span
    End Enum
    Private Enum updown_e
        down = 0
        up
    End Enum
    ''' <summary>
    ''' _NEW makes write_zero_span follow the two writes with save(); _OLD only writes.
    ''' </summary>
    Private Enum comp_e
        _OLD = 0
        _NEW
    End Enum

    ''' <summary>
    ''' Both properties pass straight through to m_aiData, so they need the constructor that takes a
    ''' clsAiData.
    ''' </summary>
    Public Property zeroval() As Single
        Get
            Return m_aiData.Zero
        End Get
        Set(ByVal value As Single)
            m_aiData.Zero = value
        End Set
    End Property

    Public Property spanval() As Single
        Get
            Return m_aiData.Span
        End Get
        Set(ByVal value As Single)
            m_aiData.Span = value
        End Set
    End Property

    '>>---------------------------------------------------------
    Private Sub frmAiCalibrate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim str As String
        Dim tmr As tmr_t
        '------------
        m_backup_zero = m_aiData.Zero
        m_backup_span = m_aiData.Span
        update_ai_val(m_aiData.AiVal)
        lblType.Text = m_aiData.TypeStr
        ' Invariant culture keeps '.' as the decimal separator, matching the InvariantCulture
        ' parsing in inc_zero, dec_zero, inc_span and dec_span; for example 1.5 shows as "1.5000".
        str = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", m_aiData.Zero)
        txtZero.Text = str
        str = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", m_aiData.Span)
        txtSpan.Text = str

        'start timer 
        tmr = New tmr_t
        tmr.status = False
        tmrValue.Tag = tmr
        tmrValue.Start()
        '---------- 


    End Sub
    '>>--------------------------------------------------
    Private Function convert_len(ByVal addr As UInt32, ByVal len As UInt16) As String
        Dim strtmp As String
        '-----------------------
        strtmp = Convert.ToString(addr, 16)
        While strtmp.Length < len
            strtmp = strtmp.Insert(0, "0")
        End While
        Return strtmp
    End Function
    '>>--------------------------------------------------
    Private Function get_point_divider(ByVal npoint As UInt16) As Single
        Dim div As Single = 0
        '-----------------------
        Select Case npoint
            Case 0
                div = 1
            Case 1
                div = 10
            Case 2
                div = 100
            Case 3
                div = 1000
            Case 4
                div = 10000
            Case Else
                div = 100000
        End Select
        Return div
    End Function

    '>>----------------------------------------------------
    Private Sub update_value(ByVal v As Single)
        Dim cIn As System.Globalization.NumberFormatInfo
        Dim str As String
        Dim strFm As String
        '---
        str = v.ToString()

        ' A value whose default text contains "9999900" is shown unformatted rather than rounded
        ' to the input's decimal places.
        If str.Contains("9999900") = True Then
            '
            txtValue.Text = v.ToString()
            '
        Else
            'normal value 
            cIn = (New System.Globalization.CultureInfo("en-US", False)).NumberFormat
            strFm = "F" & m_aiData.Point.ToString
            txtValue.Text = v.ToString(strFm, cIn)
            '
        End If
    End Sub
    '>>-----------------------------------------------------------
    Private Function read_ai() As Single
        '----------------------------
        '----------------------------
        Dim addr As UInt32
        Dim strBuff As String
        Dim strLen As String
        Dim rep_data As String = String.Empty
        '-----------------------------
        addr = AIVAL_BASE
        strBuff = convert_len(addr, 4)
        strLen = convert_len(4, 4)
        strBuff += strLen

        rep_data = frmMain.SendCommand("R", strBuff, -1, 5000)
        Return clsFunc.HexToSng(rep_data)
    End Function
    '>>--------------------------------------------
    Private Sub user_compensate(ByVal up_dwn As updown_e, ByVal stp As Single, ByVal base_addr As UInt32, ByVal len As UInt32)
        Dim v As Single = 0
        Dim str As String = String.Empty
        Dim strReply As String = String.Empty
        '--------
        v = read(base_addr, len)
        '
        Try
            str = convert_len(base_addr, 4)
            Dim strlen As String = convert_len(len, 4)
            str += strlen
            '
            If up_dwn = updown_e.up Then
                v = v + stp
            Else
                v = v - stp
            End If
            str += clsFunc.SngToHex(v)
            '
            strReply = frmMain.SendCommand("W", str, -1, 5000)
            ' Unlike write and set_zero, this checks for a reply exactly equal to "OK"; any other
            ' reply leaves the display unchanged. Exceptions are swallowed, so a failed exchange
            ' also changes nothing on screen.
            If strReply = "OK" Then
                'update new data
                v = read_ai()
                update_value(v)
            End If

        Catch ex As Exception

        End Try
        '
    End Sub
    '>>-----------------------------------------------------
    Private Sub increase_zero(ByVal stp As Single)
        ' Disabling the whole form blocks further clicks until the exchange and the read-back
        ' finish.
        Me.Enabled = False
        ' 560 is &H230 in decimal, the address update_zero_value reads back right after this call.
        user_compensate(updown_e.up, stp, 560, 4)
        update_zero_value()
        Me.Enabled = True
    End Sub
    '>>-----------------------------------------------------
    Private Sub increase_span(ByVal stp As Single)
        Me.Enabled = False
        ' 556 is &H22C in decimal, the address update_span_value reads back.
        user_compensate(updown_e.up, stp, 556, 4)
        update_span_value()
        Me.Enabled = True
    End Sub
    '>>----------------------------------------------------
    Private Sub decrease_zero(ByVal stp As Single)
        Me.Enabled = False
        user_compensate(updown_e.down, stp, 560, 4)
        update_zero_value()
        Me.Enabled = True
    End Sub
    '>>----------------------------------------------------
    Private Sub decrease_span(ByVal stp As Single)
        Me.Enabled = False
        user_compensate(updown_e.down, stp, 556, 4)
        update_span_value()
        Me.Enabled = True
    End Sub

    '>>-----------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Stops polling before closing; FormClosing calls this again, which then finds the timer
        ' already stopped.
        disable_auto_read()
        Me.Close()
    End Sub
    '>>------------------------------------------------------------
    Private Sub frmAiCalibrate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    End Sub
    '>>--------------------------------------------------------------------------------------
    Public Sub New(ByVal AiRef As clsAiData)
        '=== This call is required by the Windows Form Designer.
        InitializeComponent()

        '=== Add any initialization after the InitializeComponent() call.
        m_aiData = AiRef
        '---------
        Dim txtNum As clsTxtnum
        Dim txtNum2 As clsTxtnum

        '----------
        txtNum = New clsTxtnum
        txtZero.Tag = txtNum
        txtNum2 = New clsTxtnum
        txtSpan.Tag = txtNum2

    End Sub
    ''' <summary>
    ''' Leaves m_aiData as Nothing, so Load and the zero and span properties cannot run on a form
    ''' built this way.
    ''' </summary>
    Public Sub New()
        '=== This call is required by the Windows Form Designer.
        InitializeComponent()

        '=== Add any initialization after the InitializeComponent() call.
        '---------
        Dim txtNum As clsTxtnum
        Dim txtNum2 As clsTxtnum

        '----------
        txtNum = New clsTxtnum
        txtZero.Tag = txtNum
        txtNum2 = New clsTxtnum
        txtSpan.Tag = txtNum2

    End Sub

    '-------------------numeric up down control-------
    Private Sub nud_change(ByRef nud As NumericUpDown)
        Dim len As Integer
        Dim str As String
        '----------
        str = nud.Text
        ' Puts the caret after the last character with nothing selected whenever the control is
        ' clicked.
        len = str.Length
        nud.Select(len, 0)
    End Sub

    Private Sub nudZero_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudZero.MouseDown
        Dim nud As NumericUpDown
        nud = sender
        nud_change(nud)
    End Sub

    Private Sub nudSpan_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nudSpan.MouseDown
        Dim nud As NumericUpDown
        nud = sender
        nud_change(nud)
    End Sub
    '-----------------------Zero value operation-----
    Private Sub inc_zero(ByVal st As Single)
        Dim v As Single
        Dim str As String
        '==== read value 
        v = Single.Parse(txtZero.Text, System.Globalization.CultureInfo.InvariantCulture)
        v = v + st
        str = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", v)
        txtZero.Text = str
        set_zero(v)
    End Sub
    Private Sub disable_auto_read()
        ' Spins while a timer read is in progress, then stops the timer so no poll runs during the
        ' caller's write.
        While m_ready = False
            System.Threading.Thread.Sleep(1)
        End While
        If tmrValue.Enabled = True Then
            tmrValue.Stop()
            tmrValue.Enabled = False
        End If
    End Sub
    Private Sub enable_auto_read()
        While m_ready = False
            System.Threading.Thread.Sleep(1)
        End While
        '
        m_ready = True
        If tmrValue.Enabled = True Then
            tmrValue.Stop()
            tmrValue.Enabled = False
        End If
        tmrValue.Interval = 1000
        tmrValue.Enabled = True
    End Sub
    Private Sub dec_zero(ByVal st As Single)
        Dim v As Single
        Dim str As String
        '==== read value 
        v = Single.Parse(txtZero.Text, System.Globalization.CultureInfo.InvariantCulture)
        v = v - st
        str = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", v)
        txtZero.Text = str
        set_zero(v)
    End Sub
    Private Sub btnIncreZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncreZero.Click
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
        ' Disabling the button blocks a second click while the write is in progress; it is
        ' re-enabled on both the success and the error path.
        btn.Enabled = False
        '------------
        Try
            ' The write sits between pausing and resuming the poll, so no timer read interleaves
            ' with it. On an exception the catch still resumes polling before showing the error.
            disable_auto_read()
            inc_zero(Convert.ToSingle(nudZero.Value))
            enable_auto_read()
        Catch ex As Exception
            enable_auto_read()
            MessageBox.Show(ex.Message, "Error")
        End Try
        '
        btn.Enabled = True
        btn.Select()
        btn.Focus()
    End Sub
    Private Sub update_zero_value()
        Dim zero As Single
        '-----------
        zero = read(&H230, 4)
        txtZero.Text = zero.ToString(System.Globalization.CultureInfo.InvariantCulture)

    End Sub
    Private Sub update_span_value()
        Dim span As Single
        '-----
        span = read(&H22C, 4)
        txtSpan.Text = span.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    Private Sub btnDecreZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDecreZero.Click
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
        btn.Enabled = False
        '------------
        Try
            disable_auto_read()
            dec_zero(Convert.ToSingle(nudZero.Value))
            enable_auto_read()
        Catch ex As Exception
            enable_auto_read()
            MessageBox.Show(ex.Message, "Error")
        End Try
        '
        btn.Enabled = True
        btn.Select()
        btn.Focus()
    End Sub
    '----------- Span--------
    Private Sub inc_span(ByVal st As Single)
        Dim v As Single
        Dim str As String
        '==== read value 
        v = Single.Parse(txtSpan.Text, System.Globalization.CultureInfo.InvariantCulture)
        v = v + st
        str = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", v)
        txtSpan.Text = str
        set_span(v)
    End Sub
    Private Sub dec_span(ByVal st As Single)
        Dim v As Single
        Dim str As String
        '==== read value 
        v = Single.Parse(txtSpan.Text, System.Globalization.CultureInfo.InvariantCulture)
        v = v - st
        str = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", v)
        txtSpan.Text = str
        set_span(v)
    End Sub
    Private Sub btnIncreSpan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIncreSpan.Click
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
        btn.Enabled = False
        '------------
        Try
            disable_auto_read()
            ' The step comes from nudSpan.Value, which is a Decimal and is converted to Single
            ' before use.
            inc_span(Convert.ToSingle(nudSpan.Value))
            enable_auto_read()
        Catch ex As Exception
            enable_auto_read()
            MessageBox.Show(ex.Message, "Error")
        End Try
        '
        btn.Enabled = True
        btn.Select()
        btn.Focus()
    End Sub

    Private Sub btnDecreSpan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDecreSpan.Click
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
        btn.Enabled = False
        '------------
        Try
            disable_auto_read()
            dec_span(Convert.ToSingle(nudSpan.Value))
            enable_auto_read()
        Catch ex As Exception
            enable_auto_read()
            MessageBox.Show(ex.Message, "Error")
        End Try
        '
        btn.Enabled = True
        btn.Select()
        btn.Focus()
    End Sub

    Private Function read(ByVal base_addr As UInt32, ByVal len As UInt32) As Single
        Dim strBuff As String = String.Empty
        Dim strLen As String
        Dim Reply As String = String.Empty
        Dim v As Single
        '-----------
        v = 0
        ' The request is the address and the length, each as four hex digits; for example &H22C
        ' with length 4 gives "022c0004". The reply text is decoded with clsFunc.HexToSng.
        strBuff = convert_len(base_addr, 4)
        strLen = convert_len(len, 4)
        strBuff += strLen

        Try
            Reply = frmMain.SendCommand("R", strBuff, -1, 5000)

        Catch ex As Exception
            v = 0
        End Try
        v = clsFunc.HexToSng(Reply)

        Return v

    End Function
    ' show ai value to txtValue
    Private Sub update_ai_val(ByVal v As Single)
        Dim str As String
        '------------
        str = v.ToString()
        '
        If str.Contains("9999900") = True Then
            '
            txtValue.Text = v.ToString()
            '
        Else
            'normal value 
            txtValue.Text = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.0000}", v)
            '
        End If
    End Sub
    Private Sub btnRead_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim v As Single
        Dim zero As Single
        Dim span As Single
        Dim btn As Button
        '----------------
        btn = sender
        btn.Select()
        btn.Focus()
        btn.Enabled = False
        '
        v = read(AIVAL_BASE, 4)
        update_ai_val(v)
        ' re_read zero,span
        zero = read(&H230, 4)
        span = read(&H22C, 4)
        '
        txtZero.Text = zero.ToString(System.Globalization.CultureInfo.InvariantCulture)
        txtSpan.Text = span.ToString(System.Globalization.CultureInfo.InvariantCulture)
        '
        btn.Enabled = True
        btnClose.Select()
        btnClose.Focus()
    End Sub

    ''' <summary>
    ''' Returns 0 when the reply contains "OK", -1 for any other reply, and -2 if building or
    ''' sending the request throws.
    ''' </summary>
    Private Function write(ByVal base_addr As UInt32, ByVal len As UInt32, ByVal v As Single) As Integer
        Dim Reply As String = String.Empty
        Dim buff As String = String.Empty
        '-----------------------
        Try
            buff = convert_len(base_addr, 4)
            Dim str As String

            str = convert_len(len, 4)
            buff += str
            buff += clsFunc.SngToHex(v)
            Reply = frmMain.SendCommand("W", buff, -1, 5000)
            '
            If Reply.Contains("OK") = False Then
                Return -1
            Else
                Return 0
            End If

        Catch ex As Exception
            Return -2

        End Try
    End Function
    Private Function save() As Integer
        Dim Reply As String = String.Empty
        '----------------
        Try
            ' Return codes: 0 when the reply contains "OK", -2 for an empty reply, -1 for any
            ' other reply, -3 on an exception.
            Reply = frmMain.SendZaldedorCommand("SVCR", -1, 5000)
            If Reply = String.Empty Then
                Return -2
            End If

            If Reply.Contains("OK") = False Then
                Return -1
            Else
                Return 0
            End If

        Catch ex As Exception
            Return -3

        End Try
    End Function
    Private Function write_zero_span(ByVal zero As Single, ByVal span As Single, ByVal comp As comp_e) As Integer
        Dim r As Integer = 0
        '---------------------
        r = write(&H230, 4, zero)
        If r <> 0 Then
            Return r
        End If
        '
        r = write(&H22C, 4, span)
        If r <> 0 Then
            Return r
        End If

        If comp = frmAiCalibrate.comp_e._NEW Then
            '
            r = save()
        End If

        Return r
    End Function
    Private Sub frmAiCalibrate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim new_zero As Single
        Dim new_span As Single
        Dim delta_zero As Single
        Dim delta_span As Single
        Dim r As Integer = 0
        '---------
        disable_auto_read()

        '
        ' A box that holds no number, such as an empty one or a lone sign, takes the value the
        ' module holds.
        If Not Single.TryParse(txtZero.Text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, new_zero) Then new_zero = read(&H230, 4)
        If Not Single.TryParse(txtSpan.Text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, new_span) Then new_span = read(&H22C, 4)
        ' Changes of 0.0001 or less count as no change. For example, backup 1.0000 and box 1.00005
        ' give a delta of 0.00005, so there is no prompt and nothing is written.
        delta_zero = new_zero - m_backup_zero
        delta_span = new_span - m_backup_span
        If (delta_zero > 0.0001) Or (delta_zero < -0.0001) Or (delta_span > 0.0001) Or (delta_span < -0.0001) Then
            Dim res As DialogResult
            '----------
            res = MessageBox.Show("Do you want to save zero and span value?", "Question?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' The form stays disabled with a wait cursor while the writes run; closing is not
            ' cancelled in any branch.
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False
            If res = Windows.Forms.DialogResult.No Then
                'recover old value
                r = write_zero_span(m_backup_zero, m_backup_span, comp_e._OLD)
                If r <> 0 Then
                    MessageBox.Show("Cannot write span value to module", "Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
                '
                m_aiData.Zero = m_backup_zero
                m_aiData.Span = m_backup_span
            Else
                'save new calib value
                r = write_zero_span(new_zero, new_span, comp_e._NEW)
                If r <> 0 Then
                    MessageBox.Show("Cannot write span value to module", "Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Else
                    m_aiData.Zero = new_zero
                    m_aiData.Span = new_span
                End If
            End If
        End If
    End Sub


    Private Sub btnDecreZero_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDecreZero.MouseUp
        Dim btn As Button
        btn = sender
        ' Keeps focus on the clicked button after the mouse is released.
        btn.Select()
        btn.Focus()
    End Sub

    Private Sub btnIncreZero_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnIncreZero.MouseUp
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
    End Sub

    Private Sub btnIncreSpan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnIncreSpan.MouseUp
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
    End Sub

    Private Sub btnDecreSpan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDecreSpan.MouseUp
        Dim btn As Button
        btn = sender
        btn.Select()
        btn.Focus()
    End Sub
    ''' <summary>
    ''' Disables the form during the exchange. On a reply containing "OK" it reads back and shows
    ''' the live value; any other reply shows "Time out error", and an exception shows its own
    ''' message. Both error paths re-enable the form.
    ''' </summary>
    Private Sub set_zero(ByVal v As Single)
        Me.Enabled = False

        Try
            '
            Dim str As String = String.Empty
            ' The request is address "0230", length "0004", then the value as hex from
            ' clsFunc.SngToHex.
            str = convert_len(&H230, 4)
            Dim strBuff As String = convert_len(4, 4)
            str += strBuff
            str += clsFunc.SngToHex(v)
            strBuff = frmMain.SendCommand("W", str, -1, 5000)
            If strBuff.Contains("OK") Then
                'update value to user ai value
                v = read(AIVAL_BASE, 4)
                update_ai_val(v)
            Else
                MessageBox.Show("Time out error", "Error")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Same flow as set_zero, but at address &amp;H22C.
    ''' </summary>
    Private Sub set_span(ByVal v As Single)
        Me.Enabled = False

        Try
            '
            Dim str As String = String.Empty
            str = convert_len(&H22C, 4)
            Dim strBuff As String = convert_len(4, 4)
            str += strBuff
            str += clsFunc.SngToHex(v)
            strBuff = frmMain.SendCommand("W", str, -1, 5000)
            If strBuff.Contains("OK") Then
                'update value to user ai value
                v = read(AIVAL_BASE, 4)
                update_ai_val(v)
            Else
                MessageBox.Show("Time out error", "Error")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
        Me.Enabled = True
    End Sub
    Private Sub txtZero_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtZero.KeyDown
        Dim txt As TextBox
        Dim v As Single
        '--------------
        txt = sender
        ' Every key goes to clsTxtnum.KeyDown first; only Enter then causes a write.
        clsTxtnum.KeyDown(sender, e)
        '------------
        If e.KeyValue = Keys.Enter Then
            disable_auto_read()
            '
            If txt.Text = String.Empty Then
                txt.Text = "0"
            End If
            '---
            If Single.TryParse(txt.Text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, v) Then
                'send txt-> ai
                set_zero(v)
            End If
            enable_auto_read()
            '
        End If
    End Sub

    Private Sub txtZero_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtZero.KeyUp
        clsTxtnum.KeyUp(sender, e)

    End Sub
    Private Sub txtSpan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpan.KeyDown
        Dim txt As TextBox
        Dim v As Single
        '--------------
        txt = sender
        clsTxtnum.KeyDown(sender, e)
        '------------
        If e.KeyValue = Keys.Enter Then
            disable_auto_read()
            '
            If txt.Text = String.Empty Then
                txt.Text = "0"
            End If
            ''---
            If Single.TryParse(txt.Text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, v) Then
                ''send txt-> ai
                set_span(v)
            End If
            enable_auto_read()
            '
        End If
    End Sub

    Private Sub txtSpan_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpan.KeyUp
        clsTxtnum.KeyUp(sender, e)

    End Sub

    Private Sub tmrValue_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrValue.Tick
        Dim tmr As Timer

        '-----------------
        tmr = sender
        ' The timer is stopped during the read so ticks cannot pile up while a read is in
        ' progress, and the 1000 ms interval counts from the end of each read.
        tmr.Stop()
        tmr.Enabled = False
        ' While this is False, disable_auto_read and enable_auto_read wait instead of changing the
        ' timer.
        m_ready = False
        Dim aiv As Single = read(AIVAL_BASE, 4)
        update_ai_val(aiv)
        m_ready = True
        tmr.Interval = 1000
        tmr.Enabled = True

    End Sub
    '
End Class
