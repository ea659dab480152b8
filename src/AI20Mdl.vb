''' <summary>
''' Lays out the device's register map as start-offset and length constants for the system info,
''' analog-input scaling, analog-input value, ambient and counter blocks, and builds the 8-digit hex
''' strings that address each block. Each builder converts a base address and a length to hex,
''' left-pads both to four digits with nLen, and joins them address first, so the system block gives
''' "01000025". Most builders return the lowercase hex that Convert.ToString produces, and only
''' portSetting upper-cases its result. The counter builders use fixed decimal addresses, each equal
''' to COUNTER_BASE plus the matching channel-0 offset.
''' </summary>
Module AI20Mdl

    ' carry register system range
    Public Const REVISION_ST As Int16 = 0
    ''' <summary>
    ''' The system fields sit back to back: revision at 0-3, version at 4-19 and serial at 20-27.
    ''' Then come one-position fields for address, baud rate, data bits, parity, stop bits, protocol
    ''' and a temporary address at 28-34, and a two-position checksum at 35-36.
    ''' </summary>
    Public Const REVISION_LN As Int16 = 4
    Public Const VERSION_ST As UInt16 = 4
    Public Const VERSION_LN As UInt16 = 16
    Public Const SERIAL_ST As UInt16 = 20
    Public Const SERIAL_LN As UInt16 = 8
    Public Const ADDR_ST As UInt16 = 28
    Public Const ADDR_LN As UInt16 = 1
    Public Const BAUDRATE_ST As UInt16 = 29
    Public Const BAUDRATE_LN As UInt16 = 1

    Public Const DATABIT_ST As UInt16 = 30
    Public Const DATABIT_LN As UInt16 = 1

    Public Const PARITYBIT_ST As UInt16 = 31
    Public Const PARITYBIT_LN As UInt16 = 1

    Public Const STOPBIT_ST As UInt16 = 32
    Public Const STOPBIT_LN As UInt16 = 1

    Public Const PROTOCOL_ST As UInt16 = 33
    Public Const PROTOCOL_LN As UInt16 = 1

    Public Const ADDRTMP_ST As UInt16 = 34
    Public Const ADDRTMP_LN As UInt16 = 1

    Public Const CHKSUM_ST As UInt16 = 35
    Public Const CHKSUM_LN As UInt16 = 2

    ''' <summary>
    ''' SYSINFO_LN is CHKSUM_ST + CHKSUM_LN (35 + 2), the end of the block, and sysInfoReg sends it
    ''' as 0025.
    ''' </summary>
    Public Const SYSINFO_LN As UInt16 = 37
    Public Const SYSINFO_BASE As UInt16 = &H100S
    Public Const SYS_INFO_REG As String = "01000100"

    ' carry register ai setting range
    Public Const AI_NAME_ST As UInt16 = 0
    ''' <summary>
    ''' The scaling layout starts with name at 0-11, unit at 12-21, point at 22 and type at 23.
    ''' After those come four-position fields: max in at 24, min in at 28 and max out at 32.
    ''' </summary>
    Public Const AI_NAME_LN As UInt16 = 12
    Public Const AI_UNIT_ST As UInt16 = 12
    Public Const AI_UNIT_LN As UInt16 = 10
    Public Const AI_POINT_ST As UInt16 = 22
    Public Const AI_POINT_LN As UInt16 = 1
    Public Const AI_TYPE_ST As UInt16 = 23
    Public Const AI_TYPE_LN As UInt16 = 1
    Public Const AI_MAXIN_ST As UInt16 = 24
    Public Const AI_MAXIN_LN As UInt16 = 4
    Public Const AI_MININ_ST As UInt16 = 28
    Public Const AI_MININ_LN As UInt16 = 4
    Public Const AI_MAXOUT_ST As UInt16 = 32
    Public Const AI_MAXOUT_LN As UInt16 = 4
    ''' <summary>
    ''' From here each start is chained to the previous start plus its length, giving 36, 40, 44, 48
    ''' and 52. Resizing one field therefore moves every later field and the block length.
    ''' </summary>
    Public Const AI_MINOUT_ST As UInt16 = AI_MAXOUT_ST + AI_MAXOUT_LN
    Public Const AI_MINOUT_LN As UInt16 = 4
    Public Const AI_RT_ST As UInt16 = AI_MINOUT_ST + AI_MINOUT_LN
    Public Const AI_RT_LN As UInt16 = 4
    Public Const AI_SPAN_ST As UInt16 = AI_RT_ST + AI_RT_LN
    Public Const AI_SPAN_LN As UInt16 = 4
    Public Const AI_ZERO_ST As UInt16 = AI_SPAN_ST + AI_SPAN_LN
    Public Const AI_ZERO_LN As UInt16 = 4
    Public Const AI_BIAS_ST As UInt16 = AI_ZERO_ST + AI_ZERO_LN
    Public Const AI_BIAS_LN As UInt16 = 4
    Public Const AI_SCLINFO_BASE As UInt16 = &H200S
    ''' <summary>
    ''' The block length is the end of the last field, 52 + 4 = 56, which aiscaleReg sends as 0038.
    ''' </summary>
    Public Const AI_SCLINFO_LN As UInt16 = AI_BIAS_ST + AI_BIAS_LN

    Public Const AICH1_ST As UInt16 = 0
    Public Const AICH1_LN As UInt16 = 4
    Public Const AICH2_ST As UInt16 = 4
    Public Const AICH2_LN As UInt16 = 4
    Public Const AICH3_ST As UInt16 = 8
    Public Const AICH3_LN As UInt16 = 4
    Public Const AIVAL_BASE As UInt32 = &HF00S
    ''' <summary>
    ''' Three 4-position channel values back to back make 12, which aiValReg sends as 000c.
    ''' </summary>
    Public Const AIVAL_LN As UInt32 = 12 '&HC

    Public Const AMBIENT_ST As UInt16 = 0
    Public Const AMBIENT_LN As UInt16 = 4
    Public Const AMBIENT_BASE As UInt32 = &HF40S
    ''' <summary>
    ''' TEMP_LN is the length ambientReg sends, giving "0f400004".
    ''' </summary>
    Public Const TEMP_LN As UInt32 = 4 '&H4
    ' carry register counter counterlimit range

    Public Const CNT_LMT_CH0_ST As UInt16 = 0
    ''' <summary>
    ''' The counter block holds five groups of four 4-position channels: limits at 0, high update at
    ''' 16, count up at 32, count down at 48 and rate at 64. The overflow flag follows at 80 and the
    ''' DI status at 81.
    ''' </summary>
    Public Const CNT_LMT_CH0_LN As UInt16 = 4
    Public Const CNT_LMT_CH1_ST As UInt16 = 4
    Public Const CNT_LMT_CH1_LN As UInt16 = 4
    Public Const CNT_LMT_CH2_ST As UInt16 = 8
    Public Const CNT_LMT_CH2_LN As UInt16 = 4
    ''' <summary>
    ''' &amp;HC is 12, which keeps the 4-position spacing of channels 0-2.
    ''' </summary>
    Public Const CNT_LMT_CH3_ST As UInt32 = &HCS
    Public Const CNT_LMT_CH3_LN As UInt32 = 4
    Public Const HI_UPDT_CH0_ST As UInt16 = 16
    Public Const HI_UPDT_CH0_LN As UInt16 = 4
    Public Const HI_UPDT_CH1_ST As UInt16 = 20
    Public Const HI_UPDT_CH1_LN As UInt16 = 4
    Public Const HI_UPDT_CH2_ST As UInt16 = 24
    Public Const HI_UPDT_CH2_LN As UInt16 = 4
    Public Const HI_UPDT_CH3_ST As UInt16 = 28
    Public Const HI_UPDT_CH3_LN As UInt16 = 4
    Public Const CNT_UP_CH0_ST As UInt16 = 32
    Public Const CNT_UP_CH0_LN As UInt16 = 4
    Public Const CNT_UP_CH1_ST As UInt16 = 36
    Public Const CNT_UP_CH1_LN As UInt16 = 4
    Public Const CNT_UP_CH2_ST As UInt16 = 40
    Public Const CNT_UP_CH2_LN As UInt16 = 4
    Public Const CNT_UP_CH3_ST As UInt16 = 44
    Public Const CNT_UP_CH3_LN As UInt16 = 4
    Public Const CNT_DOWN_CH0_ST As UInt16 = 48
    Public Const CNT_DOWN_CH0_LN As UInt16 = 4
    Public Const CNT_DOWN_CH1_ST As UInt16 = 52
    Public Const CNT_DOWN_CH1_LN As UInt16 = 4
    Public Const CNT_DOWN_CH2_ST As UInt16 = 56
    Public Const CNT_DOWN_CH2_LN As UInt16 = 4
    Public Const CNT_DOWN_CH3_ST As UInt16 = 60
    Public Const CNT_DOWN_CH3_LN As UInt16 = 4
    Public Const RATE_CH0_ST As UInt16 = 64
    Public Const RATE_CH0_LN As UInt16 = 4
    Public Const RATE_CH1_ST As UInt16 = 68
    Public Const RATE_CH1_LN As UInt16 = 4
    Public Const RATE_CH2_ST As UInt16 = 72
    Public Const RATE_CH2_LN As UInt16 = 4
    Public Const RATE_CH3_ST As UInt16 = 76
    Public Const RATE_CH3_LN As UInt16 = 4
    Public Const OVF_FLAG_ST As UInt16 = 80
    Public Const OVF_FLAG_LN As UInt16 = 1
    Public Const DI_STATUS_ST As UInt16 = 81
    Public Const DI_STATUS_LN As UInt16 = 1
    Public Const COUNTER_BASE As UInt32 = &H580S
    ''' <summary>
    ''' 82 is DI_STATUS_ST + DI_STATUS_LN, the end of the counter block.
    ''' </summary>
    Public Const COUNTER_LN As UInt32 = 82

    ''' <summary>
    ''' Prepends "0" until s has len characters, and returns a longer string unchanged. A value
    ''' above FFFF therefore yields more than four digits and shifts the length part of the joined
    ''' string.
    ''' </summary>
    Private Function nLen(ByVal s As String, ByVal len As UInt16) As String
        While s.Length < len
            s = s.Insert(0, "0")
        End While
        nLen = s
    End Function

    ''' <summary>
    ''' Addresses the whole system block: base 0x100 and length 0x25 join as "01000025".
    ''' </summary>
    Public Function sysInfoReg() As String
        Dim str1 As String = String.Empty, str2 As String
        str1 = Convert.ToString(SYSINFO_LN, 16) ' have not code-0x25->0025
        str2 = Convert.ToString(SYSINFO_BASE, 16)
        str1 = nLen(str1, 4S)
        str2 = nLen(str2, 4S)
        sysInfoReg = str2 & str1
    End Function

    Public Function portSetting() As String
        Dim sts As String = String.Empty
        ' Sums only the six one-position fields from address to protocol, giving 6, so ADDRTMP and
        ' the checksum are not covered.
        Dim len As UInt16 = ADDR_LN + BAUDRATE_LN + DATABIT_LN + _
            PARITYBIT_LN + STOPBIT_LN + PROTOCOL_LN
        Dim sr1 As String = Convert.ToString(len, 16)
        ' 0x100 + 28 = 0x11C, so the result is "011C0006", and ToUpper makes this the only
        ' upper-case builder here.
        Dim sr2 As String = Convert.ToString(SYSINFO_BASE + ADDR_ST, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        sts = sr2 & sr1
        Return sts.ToUpper
    End Function

    ''' <summary>
    ''' Addresses one channel's full scaling block at 0x200, giving "02000038".
    ''' </summary>
    Public Function aiscaleReg() As String
        Dim bf As String = String.Empty
        ' have not code - 0x38->0038
        ' will add between "0100" and swap byte
        Dim sr1 As String = Convert.ToString(AI_SCLINFO_LN, 16)
        Dim sr2 As String = Convert.ToString(AI_SCLINFO_BASE, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        Return bf
    End Function
    ''' <summary>
    ''' Gives "0f00000c", covering all three channel values from 0xF00.
    ''' </summary>
    Public Function aiValReg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(AIVAL_LN, 16)
        Dim sr2 As String = Convert.ToString(AIVAL_BASE, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        Return bf
    End Function
    ''' <summary>
    ''' Gives "0f400004" for the single ambient value.
    ''' </summary>
    Public Function ambientReg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(TEMP_LN, 16)
        Dim sr2 As String = Convert.ToString(AMBIENT_BASE, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        Return bf
    End Function
    ''' <summary>
    ''' 1440 is 0x5A0, which is COUNTER_BASE 0x580 plus CNT_UP_CH0_ST 32. The length 16 covers four
    ''' 4-position channels, so the result is "05a00010".
    ''' </summary>
    Public Function countup_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(16, 16)
        Dim sr2 As String = Convert.ToString(1440L, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        countup_reg = bf
    End Function
    ''' <summary>
    ''' 1456 = 0x580 + 48 (CNT_DOWN_CH0_ST), giving "05b00010".
    ''' </summary>
    Public Function count_down_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(16, 16)
        Dim sr2 As String = Convert.ToString(1456L, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        count_down_reg = bf
    End Function
    Public Function count_limit_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(16, 16)
        ' The limits start at offset 0 of the counter block. This gives "05800010".
        Dim sr2 As String = Convert.ToString(COUNTER_BASE, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        count_limit_reg = bf
    End Function
    ''' <summary>
    ''' 1424 = 0x580 + 16 (HI_UPDT_CH0_ST), giving "05900010".
    ''' </summary>
    Public Function high_update_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(16, 16)
        Dim sr2 As String = Convert.ToString(1424L, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        high_update_reg = bf
    End Function
    ''' <summary>
    ''' 1472 = 0x580 + 64 (RATE_CH0_ST), giving "05c00010".
    ''' </summary>
    Public Function rate_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(16, 16)
        Dim sr2 As String = Convert.ToString(1472L, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        rate_reg = bf
    End Function
    ''' <summary>
    ''' 1488 = 0x580 + 80 (OVF_FLAG_ST) with a one-position length, giving "05d00001".
    ''' </summary>
    Public Function over_flag_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(OVF_FLAG_LN, 16)
        Dim sr2 As String = Convert.ToString(1488L, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        over_flag_reg = bf
    End Function
    ''' <summary>
    ''' 1489 = 0x580 + 81 (DI_STATUS_ST), giving "05d10001". These literal addresses do not follow
    ''' COUNTER_BASE if it is changed.
    ''' </summary>
    Public Function di_status_reg() As String
        Dim bf As String = String.Empty
        Dim sr1 As String = Convert.ToString(DI_STATUS_LN, 16)
        Dim sr2 As String = Convert.ToString(1489L, 16)
        sr1 = nLen(sr1, 4S)
        sr2 = nLen(sr2, 4S)
        bf = sr2 & sr1
        di_status_reg = bf
    End Function

End Module
