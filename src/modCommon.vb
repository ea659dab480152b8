Option Explicit On

Imports System.Globalization
Imports System.Text
''' <summary>
''' Groups a name with a Collection of minor entries. The Collection starts empty, so Minor is
''' Nothing only if a caller sets it so.
''' </summary>
Public Class clsMajorData
    Private m_colMinor As New Collection
    Private m_name As String = ""

    Public Property Minor() As Collection
        Get
            Return m_colMinor
        End Get
        Set(ByVal value As Collection)
            m_colMinor = value
        End Set
    End Property

    Public Property name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

End Class

''' <summary>
''' Keystroke filter for numeric text boxes. Hook KeyDown and KeyUp to a TextBox whose Tag holds its
''' own clsTxtnum; the cast or the Tag use fails otherwise.
''' </summary>
Public Class clsTxtnum
    Private m_dot As Boolean = False

    Public Shared Sub KeyDown(ByRef sender As Object, ByRef e As KeyEventArgs)
        With CType(sender, TextBox)
            Dim at As clsTxtnum = .Tag
            Dim keyval As Integer = e.KeyValue
            ' The flag is refreshed from the current text, so text set in code or pasted with a
            ' point still blocks a second point.
            If .Text.Contains(".") Then at.dot = True
            If keyval = 8 Then 'back space
                e.SuppressKeyPress = False
            ElseIf keyval >= 48 AndAlso keyval <= 57 Then 'number 0-9
                e.SuppressKeyPress = False
            ElseIf keyval >= 96 AndAlso keyval <= 105 Then 'numeric number 0-9
                e.SuppressKeyPress = False
            ElseIf keyval = 37 Or keyval = 39 Then 'left arrow /right arrow
                e.SuppressKeyPress = False
            ElseIf keyval = 46 Then 'delete
                e.SuppressKeyPress = False
            ElseIf keyval = 110 And at.dot = False Then
                e.SuppressKeyPress = False
                at.dot = True
            ElseIf keyval = 189 Or keyval = 109 Then
                e.SuppressKeyPress = False
            Else
                e.SuppressKeyPress = True
            End If
        End With
    End Sub

    Public Shared Sub KeyUp(ByRef sender As Object, ByRef e As KeyEventArgs)
        With CType(sender, TextBox)
            Dim at As clsTxtnum = .Tag
            ' This clears the flag once the point has been deleted, so a point can be typed again.
            ' Without KeyUp the flag stays True after the first point.
            If Not .Text.Contains(".") Then at.dot = False
        End With
    End Sub

    Public Property dot() As Boolean
        Get
            Return m_dot
        End Get
        Set(ByVal value As Boolean)
            m_dot = value
        End Set
    End Property
End Class

''' <summary>
''' Conversion helpers for the module's hex frames. Each byte is two hex characters, so start and
''' length count bytes and are doubled to get character positions.
''' </summary>
Public Class clsFunc

    Public Enum enmCalenda
        System = 0
        Buddhist
        Christian
    End Enum

    Public Enum enmFormatDateTime As Byte
        DateTime
        Date_
        Time
    End Enum

    ''' <summary>
    ''' Format "dd/MM/yyyy" 01/01/2010
    ''' </summary>
    Public Shared Function StrDateToDate(ByVal strShortDate As String) As Date
        ' Expects day, month, year in that order, split on "/" or space; tokens after the third
        ' (such as a time) are ignored. "05/03/2010 08:00" gives 5 March 2010. Fewer than three
        ' tokens throws.
        Dim strAry As String = strShortDate
        Dim Tk As String() = strAry.Split(New Char() {"/", " "})
        Dim dt As New Date(Integer.Parse(Tk(2)), Integer.Parse(Tk(1)), Integer.Parse(Tk(0)))
        Return dt
    End Function

    Public Shared Function StrTimeToDate(ByVal strShortDate As String, _
                                         ByVal Provider As IFormatProvider, _
                                         ByVal MinDate As Date) As Date
        ' Only hour, minute and second are kept; the parsed date and any fraction of a second are
        ' dropped. "13:05:09" on MinDate 1 Jan 2000 gives 1 Jan 2000 13:05:09.
        Dim dtTime As Date = Date.Parse(strShortDate, Provider)
        Dim RetDate As Date = MinDate + New TimeSpan(dtTime.Hour, dtTime.Minute, dtTime.Second)
        Return RetDate
    End Function

    ''' <summary>
    ''' แปลง Hex to Int
    ''' ตัวอย่าง
    ''' 00000005  -> 5
    ''' </summary>
    Public Shared Function HexToInt(ByVal strIn As String) As Integer
        ' No "0x" prefix is accepted. Eight digits with the top bit set come back negative:
        ' "FFFFFFFF" gives -1. More than eight significant digits overflow.
        Return Int32.Parse(strIn, NumberStyles.HexNumber)
    End Function

    Public Shared Function UInt16ToHex(ByVal val As UInt16, ByVal numOfHex As Integer) As String

        ' PadLeft never shortens, so a numOfHex below the digit count leaves the longer string:
        ' 0x1A2 with numOfHex 2 gives "1A2".
        Dim ReturnVal As String = Convert.ToString(val, 16)
        ReturnVal = ReturnVal.ToUpper
        ReturnVal = ReturnVal.PadLeft(numOfHex, "0")
        Return ReturnVal
    End Function

    ''' <summary>
    ''' HexSubInt แยก ข้อมูล hex แล้ว แปลง เป็น int
    ''' </summary>
    ''' <param name="strIn">HEX1 HEX2</param>
    ''' <param name="start">ตำแหน่งเริ่มต้น ที่คิดเป็น byte</param>
    ''' <param name="length">ตำแหน่งความยาว ที่คิดเป็น byte</param>
    ''' <returns>ข้อมูล hex ที่ delimite</returns>
    Public Shared Function HexSubInt(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As Integer
        ' The first byte is most significant. With "0102A0FF", start 1 and length 2 give "02A0",
        ' which is 672.
        Dim strVal As String = strIn.Substring(start * 2, length * 2)
        Return Int32.Parse(strVal, NumberStyles.HexNumber)
    End Function

    ''' <summary>
    ''' HexSubByte แยก ข้อมูล hex แล้ว แปลง เป็น Byte
    ''' </summary>
    ''' <param name="strIn">HEX1 HEX2</param>
    ''' <param name="start">ตำแหน่งเริ่มต้น ที่คิดเป็น byte</param>
    ''' <param name="length">ตำแหน่งความยาว ที่คิดเป็น byte</param>
    ''' <returns>ข้อมูล hex ที่ delimite</returns>
    Public Shared Function HexSubByte(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As Byte
        Dim strVal As String = strIn.Substring(start * 2, length * 2)
        ' The cut value must fit 0 to 255; leading "00" bytes are allowed.
        Return Byte.Parse(strVal, NumberStyles.HexNumber)
    End Function

    ''' <summary>
    ''' HexSubUlng แยก ข้อมูล hex แล้ว แปลง เป็น ULong
    ''' </summary>
    ''' <param name="strIn">HEX1 HEX2</param>
    ''' <param name="start">ตำแหน่งเริ่มต้น ที่คิดเป็น byte</param>
    ''' <param name="length">ตำแหน่งความยาว ที่คิดเป็น byte</param>
    ''' <returns>ข้อมูล hex ที่ delimite</returns>
    Public Shared Function HexSubUlng(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As ULong
        Dim strVal As String = strIn.Substring(start * 2, length * 2)
        Return UInt64.Parse(strVal, NumberStyles.HexNumber)
    End Function
    ''' <summary>
    ''' HexSubUInt แยก ข้อมูล hex แล้ว แปลง เป็น UInt32
    ''' </summary>
    ''' <param name="strIn">HEX1 HEX2</param>
    ''' <param name="start">ตำแหน่งเริ่มต้น ที่คิดเป็น byte</param>
    ''' <param name="length">ตำแหน่งความยาว ที่คิดเป็น byte</param>
    ''' <returns>ข้อมูล hex ที่ delimite</returns>
    Public Shared Function HexSubUInt(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As UInt32
        Dim strVal As String = strIn.Substring(start * 2, length * 2)
        Return UInt32.Parse(strVal, NumberStyles.HexNumber)
    End Function

    ''' <summary>
    ''' HexSubUShort แยก ข้อมูล hex แล้ว แปลง เป็น UShort
    ''' </summary>
    ''' <param name="strIn">HEX1 HEX2</param>
    ''' <param name="start">ตำแหน่งเริ่มต้น ที่คิดเป็น byte</param>
    ''' <param name="length">ตำแหน่งความยาว ที่คิดเป็น byte</param>
    ''' <returns>ข้อมูล hex ที่ delimite</returns>
    Public Shared Function HexSubUShort(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As UInt16
        Dim strVal As String = strIn.Substring(start * 2, length * 2)
        Return UInt16.Parse(strVal, NumberStyles.HexNumber)
    End Function

    Public Shared Function HexSubIntStr(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As String
        Dim Val As Integer = HexSubInt(strIn, start, length)
        Return Val.ToString
    End Function


    ''' <summary>
    ''' แปลงจาก integer ไปเป็น hex แปดหลัก
    ''' </summary>
    ''' <param name="val">ค่าตัวเลขที่ต้องการแปลงเป็น hex</param>
    ''' <returns>ค่าที่ถูกแปลงเป็น hex จำนวนแปดหลัก</returns>
    Public Shared Function IntToHex(ByVal val As Integer) As String
        ' Negative values come out as two's complement: -1 gives "FFFFFFFF".
        Dim ReturnVal As String = Convert.ToString(val, 16)
        ReturnVal = ReturnVal.ToUpper
        ReturnVal = ReturnVal.PadLeft(8, "0")
        Return ReturnVal
    End Function

    ''' <summary>
    ''' UIntToHex from ulng to hex 8 digit
    ''' </summary>
    Public Shared Function UIntToHex(ByVal val As UInt32) As String
        Dim ReturnVal As String = ""
        ' GetBytes follows machine byte order. Reading from the last byte down puts the most
        ' significant byte first on a little-endian machine: 0x12AB gives "000012AB".
        Dim bytHex() As Byte = BitConverter.GetBytes(val)
        For i As Integer = bytHex.GetUpperBound(0) To 0 Step -1
            ReturnVal &= Hex(bytHex(i)).PadLeft(2, "0")
        Next
        Return ReturnVal
    End Function

    ''' <summary>
    ''' UShortToHex แปลงจาก UShort นี้เป็น hex สี่หลัก
    ''' </summary>
    ''' <param name="val">ค่าตัวเลขที่จะแปลงเป็น Hex</param>
    ''' <returns>ค่าที่ถูกแปลงเป็น hex จำนวน 4 หลัก</returns>
    Public Shared Function UShortToHex(ByVal val As UShort) As String
        Dim ReturnVal As String = Convert.ToString(val, 16)
        ReturnVal = ReturnVal.ToUpper
        ReturnVal = ReturnVal.PadLeft(4, "0")
        Return ReturnVal
    End Function


    ''' <summary>
    ''' BytToHex แปลงจาก Byte นี้เป็น hex สองหลัก
    ''' </summary>
    ''' <param name="bytVal">ค่าตัวเลขที่จะแปลงเป็น Hex</param>
    ''' <returns>ค่าที่ถูกแปลงเป็น hex จำนวน 2 หลัก</returns>
    Public Shared Function BytToHex(ByVal bytVal As Byte) As String
        Dim ReturnVal As String = Convert.ToString(bytVal, 16)
        ReturnVal = ReturnVal.ToUpper
        ReturnVal = ReturnVal.PadLeft(2, "0")
        Return ReturnVal
    End Function

    ''' <summary>
    ''' A flag is sent as one whole byte.
    ''' </summary>
    Public Shared Function BolToHex(ByVal bolVal As Boolean) As String
        If bolVal = False Then
            Return "00"
        Else
            Return "01"
        End If
    End Function

    Public Shared Function BytToHex(ByVal bytVal As Byte, ByVal numOfHex As Integer) As String
        Dim ReturnVal As String = Convert.ToString(bytVal, 16)
        ReturnVal = ReturnVal.ToUpper
        ReturnVal = ReturnVal.PadLeft(numOfHex, "0")
        Return ReturnVal
    End Function

    ''' <summary>
    ''' HexToStr แปลง ข้อความที่เข้ามา เป็น Ascii
    ''' </summary>
    ''' <param name="strIn">HEX HEX</param>
    ''' <returns>ตัวอักษรที่ delimite</returns>
    Public Shared Function HexToStr(ByVal strIn As String) As String
        Dim intCount As Integer
        Dim uintVal As UShort
        Dim strRet As String = ""

        '*เนื่องจากว่า ข้อมึลที่ ส่งมาให้เรามี 2 ไบท์ แต่เราต้องการอ่าน 1 ไบท์ จึงต้อง แยกทีละ 2 ไบท์

        For intCount = 0 To strIn.Length - 1 Step 2
            ' Each pair is one character code, and an odd-length input makes the last Substring
            ' throw. "414200FF" gives "A" and "B", then stops at 00, so the bytes after it are
            ' ignored.
            uintVal = Convert.ToUInt16(strIn.Substring(intCount, 2), 16)
            If uintVal = 0 Then
                '*แสดงว่าเราอ่าน เจอ null จะได้สิ้นสดการทำงาน
                Exit For
            End If
            strRet &= Char.ConvertFromUtf32(uintVal)
        Next

        Return strRet
    End Function


    ''' <summary>
    ''' HexSubStr แปลง ข้อความที่เข้ามา เป็น Ascii
    ''' </summary>
    ''' <param name="strIn">HEX HEX</param>
    ''' <returns>ตัวอักษรที่ delimite</returns>
    Public Shared Function HexSubStr(ByVal strIn As String, ByVal start As Integer, ByVal length As Integer) As String
        Dim intCount As Integer
        Dim intVal As Integer
        Dim strRet As String = ""

        ' The field is cut first, so start and length count bytes of the whole frame. Reading
        ' stops at the first 00 byte, so a fixed-width name padded with zeros returns only its
        ' text. Codes above 127 go through Chr and therefore through the current ANSI code page.
        strIn = strIn.Substring(start * 2, length * 2)

        '*เนื่องจากว่า ข้อมึลที่ ส่งมาให้เรามี 2 ไบท์ แต่เราต้องการอ่าน 1 ไบท์ จึงต้อง แยกทีละ 2 ไบท์

        For intCount = 0 To strIn.Length - 1 Step 2
            intVal = Val("&H" + strIn.Substring(intCount, 2))
            If intVal = 0 Then
                Exit For
            End If
            strRet &= Microsoft.VisualBasic.Chr(intVal)
        Next

        Return strRet
    End Function

    ''' <summary>
    ''' อ่าน String แล้ว แปลงเป็น Hex โดยจะมีความยาวช่องละ 1 Byte อ่านทั้งหมด numOfStr ตัว
    ''' </summary>
    ''' <param name="strIn">ตัวอักษรที่ต้องการแปลงเป็น Hex </param>
    ''' <param name="numOfStr">จำนวนที่ต้องการอ่านตัวอักษร เช่น 8 ตัวอักษร</param>
    ''' <returns>ค่าที่ถูกแปลงเป็น Hex</returns>
    Friend Shared Function StrToHex(ByVal strIn As String, ByVal numOfStr As Integer) As String
        ' This is the inverse of HexSubStr. Text longer than numOfStr is cut, and shorter text is
        ' padded with "0" to a fixed field of numOfStr bytes: "AB" with numOfStr 4 gives
        ' "41420000".
        Dim intCount As Integer
        Dim strRet As String = ""
        Dim intLen As Integer = strIn.Length

        If intLen > numOfStr Then
            intLen = numOfStr
        End If

        For intCount = 0 To intLen - 1
            strRet &= BytToHex(Asc(strIn.Substring(intCount, 1)))
        Next

        strRet = strRet.PadRight(numOfStr * 2, "0")

        Return strRet
    End Function

    Public Shared Function Split(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer) As String
        Dim ret As String
        ret = hexValue.Substring(Start * 2, Length * 2)
        Return ret
    End Function

    ''' <summary>
    ''' แยก string Hex เพื่อแปลง Hex เป็น single (ตัดทั้งหมด)
    ''' </summary>
    Public Shared Function HexSubSng(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer) As Single
        ' The cut bytes are read as a big-endian IEEE single, as in HexToSng.
        Dim ret As Single
        ret = HexToSng(Split(hexValue, Start, Length))
        Return ret
    End Function

    ''' <summary>
    ''' แยก string ด้วย Start ความยาว แล้ว แปลงเป็น TimeSpan โดยเนื้อหาใน Hex จะอยู่ในลำดับ H M S
    ''' </summary>
    Public Shared Function HexSubTimeSpanHMS(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer) As TimeSpan
        Dim hexString As String
        Dim rawBytes() As Byte
        Dim i, j As Integer
        Dim outVal As TimeSpan

        ' Three bytes: hour, minute, second. The array holds three bytes, so a Length above 3
        ' overruns it and a Length below 3 leaves zeros. "0C1E05" gives 12:30:05. Values are not
        ' range-checked; TimeSpan carries over, so minute 61 becomes 1 hour 1 minute.
        hexString = hexValue.Substring(Start * 2, Length * 2)
        'One hex value has 2 characters
        'One byte has 8 bits (each has different values, ie: 00101100)
        'Also the "bytes/octets" matter, they have 2 hex values each. 00101100 = 2C, need 2 HEX to represent
        ReDim rawBytes(2)
        i = 0
        j = 0
        For i = 0 To hexString.Length - 1 Step 2
            rawBytes(j) = Byte.Parse(hexString(i) & hexString(i + 1), System.Globalization.NumberStyles.HexNumber)
            j += 1
        Next i

        outVal = New TimeSpan(rawBytes(0), rawBytes(1), rawBytes(2))

        Return outVal
    End Function

    ''' <summary>
    ''' แยก string ด้วย Start ความยาว แล้ว แปลงเป็น TimeSpan โดยเนื้อหาใน Hex จะอยู่ในลำดับ H M S
    ''' แล้ว แปลงเป็น Date
    ''' </summary>
    Public Shared Function HexSubTimeSpanHMSToDate(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer, ByVal minDate As Date) As Date
        Dim outVal As TimeSpan
        outVal = HexSubTimeSpanHMS(hexValue, Start, Length)

        ' An hour of 24 or more carries into a later day of minDate.
        Return minDate + outVal
    End Function

    ''' <summary>
    ''' แยก string ด้วย Start ความยาว แล้ว แปลงเป็น TimeSpan โดยเนื้อหาใน Hex จะอยู่ในลำดับ H M
    ''' </summary>
    Public Shared Function HexSubTimeSpanHM(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer) As TimeSpan
        Dim hexString As String
        Dim rawBytes() As Byte
        Dim i, j As Integer
        Dim outVal As TimeSpan

        ' Two bytes, hour then minute; seconds are always 0. "0C1E" gives 12:30.
        hexString = hexValue.Substring(Start * 2, Length * 2)
        'One hex value has 2 characters
        'One byte has 8 bits (each has different values, ie: 00101100)
        'Also the "bytes/octets" matter, they have 2 hex values each. 00101100 = 2C, need 2 HEX to represent
        ReDim rawBytes(1)
        i = 0
        j = 0
        For i = 0 To hexString.Length - 1 Step 2
            rawBytes(j) = Byte.Parse(hexString(i) & hexString(i + 1), System.Globalization.NumberStyles.HexNumber)
            j += 1
        Next i

        outVal = New TimeSpan(rawBytes(0), rawBytes(1), 0)

        Return outVal
    End Function

    ''' <summary>
    ''' แยก string ด้วย Start ความยาว แล้ว แปลงเป็น TimeSpan โดยเนื้อหาใน Hex จะอยู่ในลำดับ H M 
    ''' แปลงเป็น Date โดย วินาทีจะเป็น 0
    ''' </summary>
    Public Shared Function HexSubTimeSpanHMToDate(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer, ByVal minDate As Date) As Date
        Dim outVal As TimeSpan
        outVal = HexSubTimeSpanHM(hexValue, Start, Length)

        Return minDate + outVal
    End Function

    Public Shared Function HexSubDate(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer) As Date
        Dim hexString As String
        Dim rawBytes() As Byte
        Dim i, j As Integer
        Dim outVal As Date

        ' Ten bytes in the order DateTimeToStr writes them: second, minute, hour, day, day of
        ' week, day of year (2 bytes), month, year (2 bytes). Day of week and day of year are read
        ' but not used.
        hexString = hexValue.Substring(Start * 2, Length * 2)
        'One hex value has 2 characters
        'One byte has 8 bits (each has different values, ie: 00101100)
        'Also the "bytes/octets" matter, they have 2 hex values each. 00101100 = 2C, need 2 HEX to represent
        ReDim rawBytes(9)
        i = 0
        j = 0
        For i = 0 To hexString.Length - 1 Step 2
            rawBytes(j) = Byte.Parse(hexString(i) & hexString(i + 1), System.Globalization.NumberStyles.HexNumber)
            j += 1
        Next i
        ' The year arrives high byte first, and swapping lets BitConverter read it on a
        ' little-endian machine. "07DA" becomes DA 07, which is read as 2010.
        Array.Reverse(rawBytes, 8, 2)   '''' Hi byte follow low byte
        outVal = New Date(BitConverter.ToUInt16(rawBytes, 8), rawBytes(7), rawBytes(3), rawBytes(2), rawBytes(1), rawBytes(0))

        Return outVal
    End Function

    Public Shared Function HexSubDateYMD(ByVal hexValue As String, ByVal Start As Integer, ByVal Length As Integer) As Date
        Dim hexString As String
        Dim rawBytes() As Byte
        Dim i, j As Integer
        Dim outVal As Date

        ' Bytes are read as day, month, then year minus 2000, the order DateTimeToStr writes for
        ' Date_. "05030A" gives 5 March 2010.
        hexString = hexValue.Substring(Start * 2, Length * 2)
        'One hex value has 2 characters
        'One byte has 8 bits (each has different values, ie: 00101100)
        'Also the "bytes/octets" matter, they have 2 hex values each. 00101100 = 2C, need 2 HEX to represent
        ReDim rawBytes(2)
        i = 0
        j = 0
        For i = 0 To hexString.Length - 1 Step 2
            rawBytes(j) = Byte.Parse(hexString(i) & hexString(i + 1), System.Globalization.NumberStyles.HexNumber)
            j += 1
        Next i
        ' A one-byte year limits this to 2000 through 2255.
        outVal = New Date(rawBytes(2) + 2000, rawBytes(1), rawBytes(0))

        Return outVal
    End Function

    Public Shared Function CalendaPC() As enmCalenda
        ' Any calendar other than Gregorian or Thai Buddhist is treated as Christian.
        If TypeOf DateTimeFormatInfo.CurrentInfo.Calendar Is GregorianCalendar Then
            Return enmCalenda.Christian
        ElseIf TypeOf DateTimeFormatInfo.CurrentInfo.Calendar Is ThaiBuddhistCalendar Then
            Return enmCalenda.Buddhist
        Else
            'กรณี Calenda ยังหาค่าไม่ได้ ให้กำการตีค่าเป็นค.ศ
            Return enmCalenda.Christian
        End If
    End Function

    Public Shared Function ConvertCalenda(ByVal dtmInput As Date, _
                                          Optional ByVal CalendaIn As enmCalenda = enmCalenda.Christian, _
                                   Optional ByVal CalendaOut As enmCalenda = enmCalenda.System) As Date
        ' System is resolved to the PC's calendar on both sides before they are compared.
        If CalendaOut = enmCalenda.System Then
            CalendaOut = CalendaPC()
        End If
        If CalendaIn = enmCalenda.System Then
            CalendaIn = CalendaPC()
        End If
        Select Case CalendaOut
            Case enmCalenda.Christian
                If CalendaIn = enmCalenda.Buddhist Then
                    ' A Buddhist Era year is the Christian year plus 543, so 2553 becomes 2010.
                    ' The same calendar in and out returns the date unchanged.
                    dtmInput = DateAdd(DateInterval.Year, -543, dtmInput)
                End If
            Case enmCalenda.Buddhist
                If CalendaIn = enmCalenda.Christian Then
                    dtmInput = DateAdd(DateInterval.Year, 543, dtmInput)
                End If
        End Select

        Return dtmInput
      
    End Function

    ''' <summary>
    ''' แปลง Hex to Single
    ''' </summary>
    Public Shared Function HexToSng(ByVal hexValue As String) As Single
        'Note: Maximum length of hex value is 8 characters.  This function does not check this.
        Dim hexString As String
        ' The hex string is big-endian: "3F800000" gives 1.0. A shorter string fills the most
        ' significant bytes, so "3F80" also gives 1.0, and an empty string gives 0. More than
        ' eight characters, an odd length or a non-hex digit ends in the FormatException below.
        Dim rawBytes() As Byte
        Dim i, j As Integer
        Dim outVal As Single

        Try
            hexString = hexValue
            rawBytes = New Byte(3) {}
            'One hex value has 2 characters
            'One byte has 8 bits (each has different values, ie: 00101100)
            'Also the "bytes/octets" matter, they have 2 hex values each. 00101100 = 2C, need 2 HEX to represent
            i = 0
            j = 0
            For i = 0 To hexString.Length - 1 Step 2
                rawBytes(j) = Byte.Parse(hexString(i) & hexString(i + 1), System.Globalization.NumberStyles.HexNumber)
                j += 1
            Next i
            'Hi byte comes first in the hex string
            Array.Reverse(rawBytes)
            outVal = BitConverter.ToSingle(rawBytes, 0)

        Catch ex As Exception
            Throw New FormatException("The supplied hex value is either empty or in an incorrect format. Use the following format: 00000000", ex)
        End Try

        Return outVal
    End Function

    Public Shared Function SngToHex(ByVal SngValue As Single) As String
        Dim ReturnVal As String = ""
        ' Bytes are written most significant first, the order HexToSng reads: 1.0 gives
        ' "3F800000".
        Dim bytHex() As Byte = BitConverter.GetBytes(SngValue)
        For i As Integer = bytHex.GetUpperBound(0) To 0 Step -1
            ReturnVal &= Hex(bytHex(i)).PadLeft(2, "0")
        Next
        Return ReturnVal
    End Function

    Public Shared Function StrSngToHex(ByVal strSng As String) As String
        ' Convert.ToSingle uses the current culture, so the decimal separator in strSng must match
        ' it.
        Dim sngVal As Single = Convert.ToSingle(strSng)
        Dim hexstr As String = SngToHex(sngVal)

        Return hexstr
    End Function


    ''' <summary>
    ''' ใช้สำหรับ Check ว่าส่งต่อเป็น 16bint จำนวนกี่คำ แล้ว คำนวณ checksum 0xffff - ผลรวม+1
    ''' </summary>
    Public Shared Function CheckSum(ByVal strInput As String) As String

        ' Sums the bytes and returns the two's complement of the low 8 bits as two hex digits, so
        ' frame plus checksum sums to a multiple of 256. "0102" sums to 3 and gives "FD".
        Dim cntFrameIn16 As Integer = 0
        Dim Val As Integer = 0
        Dim sum As Integer = 0
        Dim retStr As String = String.Empty

        ' An odd-length input gets a leading "0", which shifts every pair by one character.
        If strInput.Length Mod 2 = 1 Then strInput = "0" + strInput

        cntFrameIn16 = strInput.Length / 2
        For n As Integer = 1 To cntFrameIn16
            Val = Convert.ToInt32(strInput.Substring((n - 1) * 2, 2), 16)
            sum += Val
        Next

        Val = (Not sum) + 1
        ' The negated sum is written as 32 binary digits (a sum of 0 gives "0", padded to 8), and
        ' the last 8 of them are its low byte.
        retStr = Convert.ToString(Val, 2).PadLeft(8, "0"c)
        Val = Convert.ToByte(retStr.Substring(retStr.Length - 8), 2)

        Return Hex(Val).PadLeft(2, "0")
    End Function


    Public Shared Function DateTimeToStr(ByVal dtmInput As Date, _
                                         ByVal FormatDateTime As enmFormatDateTime, _
                                         Optional ByVal TmMode As String = "HMS") As String
        Dim strRet As String = ""
        Select Case FormatDateTime
            Case enmFormatDateTime.DateTime
                ' Ten bytes, the layout HexSubDate reads back. DayOfWeek counts Sunday as 0. Day
                ' of year and year are two bytes each, high byte first.
                strRet = BytToHex(dtmInput.Second)
                strRet &= BytToHex(dtmInput.Minute)
                strRet &= BytToHex(dtmInput.Hour)
                strRet &= BytToHex(dtmInput.Day)
                strRet &= BytToHex(dtmInput.DayOfWeek)
                strRet &= UShortToHex(dtmInput.DayOfYear)
                strRet &= BytToHex(dtmInput.Month)
                strRet &= UShortToHex(dtmInput.Year)
            Case enmFormatDateTime.Time
                strRet = BytToHex(dtmInput.TimeOfDay.Hours)
                strRet &= BytToHex(dtmInput.TimeOfDay.Minutes)
                ' Seconds are added only when TmMode is exactly "HMS". Any other value gives hour
                ' and minute, the two-byte form HexSubTimeSpanHM reads.
                If TmMode = "HMS" Then
                    strRet &= BytToHex(dtmInput.TimeOfDay.Seconds)
                End If
            Case enmFormatDateTime.Date_
                strRet = BytToHex(dtmInput.Day)
                strRet &= BytToHex(dtmInput.Month)
                ' The year is one byte, so it must be 2000 through 2255.
                strRet &= BytToHex(dtmInput.Year - 2000)
        End Select

        Return strRet
    End Function

    ''' <summary>
    ''' ใช้สำหรับตรวจสอบความถูกต้องของข้อมูลที่ส่งมา
    ''' </summary>
    Public Shared Function TestCheckSum(ByVal strInput As String) As Boolean

        ' Sums every byte, checksum included, and the frame passes when the low byte of the total
        ' is 00. "0102FD" sums to 256, "100" in hex, so it passes.
        Dim cntFrameIn16 As Integer = 0
        Dim Val As Integer = 0
        Dim checksum As Integer = 0


        If strInput.Length Mod 2 = 1 Then strInput = "0" + strInput

        cntFrameIn16 = strInput.Length / 2
        For n As Integer = 1 To cntFrameIn16
            Val = Convert.ToInt32(strInput.Substring((n - 1) * 2, 2), 16)
            checksum += Val
        Next

        If checksum = 0 Then
            Return True
        End If

        Dim strVal As String = Convert.ToString(checksum, 16)
        If strVal.EndsWith("00") Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' These characters are escaped as "%" plus the two hex digits of their code.
    ''' </summary>
    Public Shared ReadOnly arrChrEnCode() As Char = New Char() {"%", "[", "]", " ", "="}

    ''' <summary>
    ''' คำจากที่ส่งมา
    ''' </summary>
    Public Shared Function EnCodeStr(ByVal strIn As String) As String
        ' "a b=1" becomes "a%20b%3D1", and "50%" becomes "50%25".
        Dim intIdx As Integer = 0
        intIdx = strIn.IndexOfAny(arrChrEnCode, intIdx)
        While intIdx <> -1
            ReplaceEnCode(strIn, intIdx)
            ' Each escape is three characters. Resuming past them keeps an escaped "%" from being
            ' found and escaped again without end.
            intIdx = strIn.IndexOfAny(arrChrEnCode, intIdx + 3)
        End While
        Return strIn

    End Function
    Private Shared Sub ReplaceEnCode(ByRef strIn As String, ByVal index As Integer)
        Dim chrIn As Char = strIn.Chars(index)
        Dim strHex As String = "%" + Hex(Asc(chrIn)).PadLeft(2, "0")
        strIn = strIn.Remove(index, 1)
        strIn = strIn.Insert(index, strHex)
    End Sub

    Public Shared Function DeCodeStr(ByVal strIn As String) As String
        Dim intIdx As Integer = 0
        intIdx = strIn.IndexOf("%"c)
        While intIdx <> -1
            ReplaceDeCode(strIn, intIdx)
            ' Searching resumes one past the decoded character, so a decoded "%" is not read
            ' again.
            intIdx = strIn.IndexOf("%"c, intIdx + 1)
        End While
        Return strIn

    End Function

    Private Shared Sub ReplaceDeCode(ByRef strIn As String, ByVal index As Integer)
        Dim chrOut As Char = Nothing
        ' Two hex digits must follow the "%". Fewer remaining characters, or non-hex digits, make
        ' Substring or Parse throw.
        Dim intChr As Integer = Integer.Parse(strIn.Substring(index + 1, 2), NumberStyles.HexNumber)

        chrOut = Microsoft.VisualBasic.Chr(intChr)
        strIn = strIn.Remove(index, 3)
        strIn = strIn.Insert(index, chrOut)
    End Sub

End Class

''' <summary>
''' Holds one digital-input channel's settings in a di_t structure.
''' </summary>
Public Class clsDi
    Implements Idiinner, IdiProperty

    Public Sub New()
        ' Defaults are a plain digital input, value and max count 0, both multipliers 1, empty
        ' unit strings rather than Nothing, and channel 1.
        m_di_t.name = _DEFDI_NAME
        m_di_t.type = ditype_e._DITYPE
        m_di_t.value = 0
        m_di_t.max_count = 0
        Dim mul As mul_t
        mul.umul = 1
        mul.smul = 1
        m_di_t.multiplier = mul
        m_di_t.unit.numerator = String.Empty
        m_di_t.unit.denomerator = String.Empty
        m_di_t.channel = 1
    End Sub
    Public Sub New(ByVal di As di_t)
        ' di_t is a structure, so the passed value is copied; later changes to the caller's
        ' variable do not reach this object.
        m_di_t = di
    End Sub

    Public Enum ditype_e
        _DITYPE
        _UPCOUNT_TYPE
        _DOWNCONT_TYPE
        _RATE_TYPE
    End Enum

    Public Structure unit_t
        Public numerator As String
        Public denomerator As String
    End Structure

    Public Structure mul_t
        Public umul As Single
        Public smul As Single
    End Structure

    Public Structure di_t
        Public name As String
        Public type As ditype_e
        Public value As Decimal
        Public max_count As UInt32
        Public multiplier As mul_t
        Public unit As unit_t
        Public channel As Integer
    End Structure

    Private m_di_t As di_t


    Public Const _INPUT_STR = "Input "
    Public Const _DEFDI_NAME = "Digital input"
    Public Const _DEFCNT_NAME = "Counter input"
    Public Const _DEFRATE_NAME = "Rate input"

    Public Const _RATE_STR = " : Rate"
    Public Const _UPCNT_STR = " : Up Counter"
    Public Const _DOWNCNT_STR = " : Down Counter"
    Public Const _DIGITAL_STR = " : Digital Input"

    ''' <summary>
    ''' Returns a copy of the structure. To change one field, read it, change it and assign the
    ''' whole value back; the same holds for multiplier and unit.
    ''' </summary>
    Public Property di() As di_t
        Get
            Return m_di_t
        End Get
        Set(ByVal value As di_t)
            m_di_t = value
        End Set
    End Property

    Public Property max_count() As UInt32 Implements Idiinner.max_count
        Get
            Return m_di_t.max_count
        End Get
        Set(ByVal value As UInt32)
            m_di_t.max_count = value
        End Set
    End Property


    Public Property multiplier() As mul_t Implements IdiProperty.multiplier
        Get
            Return m_di_t.multiplier
        End Get
        Set(ByVal value As mul_t)
            m_di_t.multiplier = value
        End Set
    End Property

    Public Property name() As String Implements IdiProperty.name
        Get
            Return m_di_t.name
        End Get
        Set(ByVal value As String)
            m_di_t.name = value
        End Set
    End Property

    Public Property value() As Decimal Implements Idiinner.value
        Get
            Return m_di_t.value
        End Get
        Set(ByVal value As Decimal)
            m_di_t.value = value
        End Set
    End Property

    Public Property channel() As Integer Implements IdiProperty.channel
        Get
            Return m_di_t.channel
        End Get
        Set(ByVal value As Integer)
            m_di_t.channel = value
        End Set
    End Property

    Public Property type() As ditype_e Implements IdiProperty.type
        Get
            Return m_di_t.type
        End Get
        Set(ByVal value As ditype_e)
            m_di_t.type = value
        End Set
    End Property

    Public Property unit() As unit_t Implements IdiProperty.unit
        Get
            Return m_di_t.unit
        End Get
        Set(ByVal value As unit_t)
            m_di_t.unit = value
        End Set
    End Property

    Private Sub update_text() Implements IdiProperty.update_text
    End Sub

    Public Property di_val() As Boolean Implements IdiProperty.di_val
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property


    Public Property ctu_val() As UInteger Implements IdiProperty.ctu_val
        Get
            Return 0
        End Get
        Set(ByVal Value As UInteger)

        End Set
    End Property

    Public Property ctd_val() As UInt32 Implements IdiProperty.ctd_val
        Get
            Return 0
        End Get
        Set(ByVal Value As UInt32)

        End Set
    End Property

    Public Property rate_val() As Single Implements IdiProperty.rate_val
        Get
            Return 0
        End Get
        Set(ByVal Value As Single)

        End Set
    End Property

    Public Property up_ovf() As Boolean Implements IdiProperty.up_ovf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Property dwn_ovf() As Boolean Implements IdiProperty.dwn_ovf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Property preset_val() As UInt32 Implements IdiProperty.preset_val
        Get
            Return 0
        End Get
        Set(ByVal Value As UInt32)

        End Set
    End Property

    Public Property uptmo_val() As UInt32 Implements IdiProperty.uptmo_val
        Get
            Return 0
        End Get
        Set(ByVal Value As UInt32)

        End Set
    End Property
End Class
