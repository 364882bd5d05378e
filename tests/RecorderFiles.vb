Imports System.Text

''' <summary>
''' Builds recorder files in the layouts the decoders read: block header of a 1-byte code, an
''' 18-byte Big5 name and a 4-byte little-endian length; dates as 7-byte BCD. Files are written
''' to a fresh folder and passed by name from it, as a user does.
''' </summary>
Public Module RecorderFiles
    ''' <summary>
    ''' Created once per test run under the temp folder, with a GUID in its name, so runs don't
    ''' share files.
    ''' </summary>
    Public ReadOnly Folder As String = CreateFolder()

    Private Function CreateFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "recorder-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' Setting the current directory on each call lets decoders open the bare name that is
    ''' returned.
    ''' </summary>
    Public Function Write(ByVal Name As String, ByVal Bytes As Byte()) As String
        IO.File.WriteAllBytes(IO.Path.Combine(Folder, Name), Bytes)
        Environment.CurrentDirectory = Folder
        Return Name
    End Function

    Public Function Join(ParamArray Parts As Byte()()) As Byte()
        Return Parts.SelectMany(Function(p) p).ToArray()
    End Function

    ''' <summary>
    ''' Each two digits are read as hex, so "15" becomes the BCD byte 0x15; an odd last digit is
    ''' dropped.
    ''' </summary>
    Public Function Bcd(ByVal Digits As String) As Byte()
        Return Enumerable.Range(0, Digits.Length \ 2).Select(Function(i) Convert.ToByte(Digits.Substring(i * 2, 2), 16)).ToArray()
    End Function

    ''' <summary>
    ''' Takes the first Length bytes from BitConverter, which are the low bytes on a little-endian
    ''' machine; higher bytes are cut, so a value must fit in Length.
    ''' </summary>
    Public Function LE(ByVal Value As Long, ByVal Length As Integer) As Byte()
        Return BitConverter.GetBytes(Value).Take(Length).ToArray()
    End Function

    Public Function Ascii(ByVal Text As String, ByVal Length As Integer) As Byte()
        ' Text is zero-padded to Length; longer text makes CopyTo throw.
        Dim b(Length - 1) As Byte
        Encoding.ASCII.GetBytes(Text).CopyTo(b, 0)
        Return b
    End Function

    Public Function Block(ByVal Code As Byte, ByVal Name As String, ByVal Body As Byte(), Optional ByVal MinLength As Integer = 0) As Byte()
        Dim nameBytes(17) As Byte
        ' Code page 950 is Big5; the name is zero-padded to 18 bytes.
        Encoding.GetEncoding(950).GetBytes(Name).CopyTo(nameBytes, 0)
        ' The length field takes MinLength when it is larger, so Dynamic's 120-byte card body is
        ' announced as 125.
        Return Join({Code}, nameBytes, LE(Math.Max(Body.Length, MinLength), 4), Body)
    End Function

    ''' <summary>One minute of 120 half-second speeds from Start, rising by one every two seconds.</summary>
    Public Function SpeedRecord(ByVal Start As String, ByVal Base As Integer) As Byte()
        ' i \ 4 raises the value every four half-seconds, so Base 30 gives 30 for the first four
        ' slots.
        Return Join(Bcd(Start), Enumerable.Range(0, 120).Select(Function(i) CByte(Base + i \ 4)).ToArray())
    End Function

    Public Function Faults() As Byte()
        ' A count of 2, then per record a type byte and a start and an end time.
        Return Join({2, 1}, Bcd("20150203080000"), Bcd("20150203080500"), {2}, Bcd("20150203090000"), Bcd("20150203091000"))
    End Function

    Public Function Events() As Byte()
        ' Two records, each a type byte, two times and one trailing byte: types 3 and 5, with
        ' trailing bytes 4 and 1.
        Return Join({2, 3}, Bcd("20150203081000"), Bcd("20150203081100"), {4, 5}, Bcd("20150203100000"), Bcd("20150203100100"), {1})
    End Function

    Public Function Speeds() As Byte()
        ' A 2-byte count, then minute records at 08:00 starting from 20 and at 08:02 starting from
        ' 30.
        Return Join(LE(2, 2), SpeedRecord("20150203080000", 20), SpeedRecord("20150203080200", 30))
    End Function

    Public Function Card() As Byte()
        ' 120 bytes of fixed fields, ending with the 17-byte bus ID ABC-1234 that Get_BusID
        ' returns.
        Return Join(Ascii("NAME", 36), Ascii("ADDR", 36), Ascii("DEV00001", 8), Ascii("V1.0", 4), Bcd("20140101120000"), Ascii("1911", 4), Ascii("CERT0001", 8), Ascii("ABC-1234", 17))
    End Function

    Public Function Corrections() As Byte()
        ' Two 54-byte records, each a 36-byte name, two 4-byte values and two times.
        Return Join(LE(2, 2), Ascii("TECH A", 36), {0, 0, &H12, &H34}, {0, 0, &H12, &H40}, Bcd("20150201100000"), Bcd("20150201100500"),
                    Ascii("TECH B", 36), {0, 0, &H20, 0}, {0, 0, &H20, &H10}, Bcd("20150202100000"), Bcd("20150202100500"))
    End Function

    Public Function TimeAdjustments() As Byte()
        ' A 1-byte count, then each adjustment as two times.
        Return Join({2}, Bcd("20150203070000"), Bcd("20150203070010"), Bcd("20150203120000"), Bcd("20150203120005"))
    End Function

    Public Function Thresholds() As Byte()
        ' A 1-byte count, each record two times and two 2-byte values; it serves both threshold
        ' blocks.
        Return Join({2}, Bcd("20150203060000"), Bcd("20150203060100"), {4, 0}, {3, &H30}, Bcd("20150203130000"), Bcd("20150203130100"), {3, &H30}, {4, 0})
    End Function

    ''' <summary>The decoders read a driver as the hex of the field's first four bytes, last first.</summary>
    Public Function Driver(ByVal Id As String) As Byte()
        ' "12345678" gives 12 34 56 78, reversed to 78 56 34 12 and padded with 14 zeros to 18
        ' bytes; reading the first four bytes last first gives the ID back.
        Return Join(Bcd(Id).Reverse().ToArray(), New Byte(13) {})
    End Function

    Public Function Activities() As Byte()
        ' Records of driver, activity type and time: 12345678 at 07:59 and 11:00, and 87654321 at
        ' 12:00.
        Return Join(LE(3, 2), Driver("12345678"), {1}, Bcd("20150203075900"), Driver("12345678"), {2}, Bcd("20150203110000"),
                    Driver("87654321"), {1}, Bcd("20150203120000"))
    End Function

    Public Function Expansions() As Byte()
        ' Per record a time, a 4-byte mileage and an IO byte; 0x06 is expected as IO text 00000110
        ' with ACC ON, and 0x01 as ACC OFF.
        Return Join(LE(2, 2), Bcd("20150203080000"), LE(123456, 4), {&H6}, Bcd("20150203090000"), LE(123500, 4), {&H1})
    End Function

    Public Function Position(ByVal Fraction As Integer) As Byte()
        ' Degrees and fraction: 121 and 5000 read as longitude 121.5000, and 25 and 300 as
        ' latitude 25.0300.
        Return Join(LE(121, 2), LE(Fraction, 2), LE(25, 2), LE(300, 2), LE(10, 2), {40})
    End Function

    ''' <summary>The RPM block's times are Unix seconds shown at UTC+8.</summary>
    Public Function Rpm(ByVal Time As String, ByVal Value As Integer, ByVal Speed As Byte, ByVal IoLow As Byte) As Byte()
        ' Subtracting 8 hours turns the UTC+8 time into UTC before counting seconds from 1970.
        Dim seconds As Long = (DateTime.ParseExact(Time, "yyyyMMddHHmmss", Nothing).AddHours(-8) - New DateTime(1970, 1, 1)).TotalSeconds
        Return Join(LE(seconds, 4), LE(Value, 2), {Speed, IoLow, 0})
    End Function

    ''' <summary>A dynamic-region file (first byte BB) with two or more records in each block.</summary>
    Public Function Dynamic(ParamArray Extra As Byte()()) As Byte()
        ' Blocks 0–12 come in order, then any extras, then EE; the RPM block's count takes 4 bytes
        ' where the others take 1 or 2.
        Return Join({&HBB, 0},
                    Block(0, "故障記錄", Faults()), Block(1, "事件記錄", Events()), Block(2, "速度記錄", Speeds()),
                    Block(3, "記錄卡資訊", Card(), 125), Block(4, "修正記錄", Corrections()), Block(5, "時間調整", TimeAdjustments()),
                    Block(6, "連續駕駛", Thresholds()), Block(7, "累計休息", Thresholds()), Block(8, "活動類型", Activities()),
                    Block(9, "位置記錄", Join(LE(2, 2), Bcd("20150203080000"), Position(5000), Bcd("20150203080100"), Position(5100))),
                    Block(10, "其他擴充", Expansions()), Block(11, "無線回傳", Join(LE(2, 2), Bcd("20150203080000"), LE(1, 2), Bcd("20150203090000"), LE(2, 2))),
                    Block(12, "RPM", Join(LE(3, 4), Rpm("20150203080000", 1500, 40, &H81), Rpm("20150203080001", 1600, 41, &H81), Rpm("20150203080005", 0, 0, 0))),
                    Join(Extra), {&HEE})
    End Function

    Public Function MinutePositions() As Byte()
        ' Each record is a start time and 60 positions, with fractions counting up.
        Return Join(LE(2, 2), Bcd("20150203080000"), Join(Enumerable.Range(0, 60).Select(Function(j) Position(5000 + j)).ToArray()),
                    Bcd("20150203090000"), Join(Enumerable.Range(0, 60).Select(Function(j) Position(6000 + j)).ToArray()))
    End Function

    ''' <summary>A fixed-region file (first byte 05) with two or more records in each block.</summary>
    Public Function Fixed() As Byte()
        ' Codes run 0–5, with faults and events sharing block 0.
        Return Join({5, 0},
                    Block(0, "故障事件", Join(Faults(), Events())), Block(1, "速度", Speeds()),
                    Block(2, "技術資料", Join(Card(), Corrections(), TimeAdjustments(), Thresholds(), Thresholds())),
                    Block(3, "活動", Activities()), Block(4, "定位", MinutePositions()), Block(5, "其他擴充", Expansions()), {&HEE})
    End Function

    ''' <summary>System-log records of 32 bytes: 19 of time text, 1 skipped, a 2-byte code, 10 spare.</summary>
    Public Function SystemLog() As Byte()
        Return Join(LogRecord("2015/02/03 08:00:00", &H30), LogRecord("2015/02/03 08:00:05", &H31),
                    LogRecord("2015/02/04 09:00:00", &H32), LogRecord("2015/02/04 09:00:01", &H99, 0))
    End Function

    Private Function LogRecord(ByVal Time As String, ByVal Low As Byte, Optional ByVal High As Byte = &H30) As Byte()
        ' Ascii pads the 19-character time to 20 bytes, and the code follows, low byte first.
        Return Join(Ascii(Time, 20), {Low, High}, New Byte(9) {})
    End Function
End Module
