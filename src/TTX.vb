' Builds, converts, checksums, reads and writes 1024-byte teletext pages held as flat byte arrays,
' where row r, column c sits at offset r*40+c. Text enters through setTTXpage as Windows-1250
' bytes, either into the template laid down by iniTTXpage or into a blank page from Set888page.
' TransTTX then rewrites every byte through the shared, lazily built TranslTTXtab table. GenCRC
' stores a 16-bit check value in the last two bytes, so it must run after every other edit;
' WriteTTXpageTransCRC keeps that order before WriteTTXpage saves the file. ReadTTXpage and
' PageValid accept only files of exactly 1024 bytes.
Imports System.IO

Module TTX
    ' TTX paged format top part
 
    Public Const Alphabl As Byte = &H0
    Public Const AlphaR As Byte = &H1
    Public Const AlphaG As Byte = &H2
    Public Const AlphaY As Byte = &H3
    Public Const AlphaB As Byte = &H4
    Public Const AlphaM As Byte = &H5
    Public Const AlphaC As Byte = &H6
    Public Const AlphaW As Byte = &H7

    Public Const Graphbl As Byte = &H10
    Public Const GraphR As Byte = &H11
    Public Const GraphG As Byte = &H12
    Public Const GraphY As Byte = &H13
    Public Const GraphB As Byte = &H14
    Public Const GraphM As Byte = &H15
    Public Const GraphC As Byte = &H16
    Public Const GraphW As Byte = &H17

    Public Const FL As Byte = &H8    'start flashing
    Public Const ST As Byte = &H9    'end flahsing
    Public Const EB As Byte = &HA    'end of box
    Public Const SB As Byte = &HB    'start of box
    Public Const NH As Byte = &HC    'normal height
    Public Const DH As Byte = &HD    'double height
    Public Const SO As Byte = &HE    'stretch width
    Public Const SI As Byte = &HF    'normal width

    Public Const CO As Byte = &H18
    Public Const CG As Byte = &H19   'contiguous space mozaic graphics
    Public Const SG As Byte = &H1A   'separated space mozaic graphics

    Public Const BB As Byte = &H1C   'black background
    Public Const NB As Byte = &H1D   'new background
    Public Const HG As Byte = &H1E   'hold graphics 
    Public Const RG As Byte = &H1F   'release graphics
    Public Const SP As Byte = &H20   'space

    ''' <summary>
    ''' The structure does not fix the row length; the array is sized wherever a TTXline is filled.
    ''' </summary>
    Public Structure TTXline
        Public znaky() As Byte
    End Structure


    Public Structure TTXLinks 'delkou 6 bytes 
        Public Strnr As Byte      'Cislo strany kam vede link
        Public TimeMag As Byte     'Cas zadani linku a cislo magazinu
        ' Teletext Kanál	Time 	Min.  	Max.
        ' 1	15 min	    15 min. 	1 hod 
        ' 2	30 min	    30 min. 	2 hod 
        ' 3	1 hod   	1 hod  	    3 hod 
        ' 4	2 hod	    2 hod  	    5 hod 
        ' 5	7 hod	    7 hod  	    10 hod 
        ' 6	14 hod	    14 hod 	    16 hod 
        ' 7	30 hod	    30 hod 	    40 hod
        Public Min As Byte         'Cislo minuty  do ktere plati link 
    End Structure
    'delkou 64 bytes 
    Public Structure TTXstrana
        Public L0 As TTXline
        Public L1_23() As TTXline  ' na jeden radek je dano 40 bytu - pozice na radku se cisluje od 0-39 
        Public Lcmd As TTXline ' kvuli priznakum ci jsou tam cislici nebo hexa znaky nepouziva se a plati tam priznak Lang
        Public Links() As TTXLinks
        Public Atrib As Byte       'Typ servisu (bit0 - informacni, bit1 - zabavny, bit2 - EPG text, bit3 - EPG grafika) +na ostatnich poradich je to priznak zdali to je posledni verze toho cisla strany
        Public Lang As Byte        'mozna to je spravne odkazana cast na jaky jazyk  
        Public IdSer As Byte       'idserv (doposud necislo vysilatele) pak muzu mit nekolik appu pro ruzne vysilace kdyz jsou v database
        Public StructurePg As Byte 'verze vysilaciho formatu strany (cislo >=0)
        Public CRC() As Byte       'pomocne CRC kody
    End Structure
    'delkou strany je dano ve specifikaci 1024 bytu 

    Public Const MaxPageCap As Integer = 23
    ''' <summary>
    ''' MaxLineCap is the row stride used by setTTXpage, so row 24 starts at byte 960 and the 25
    ''' rows fill bytes 0 to 999.
    ''' </summary>
    Public Const MaxLineCap As Integer = 40

    ''' <summary>
    ''' Nothing until the first TransTTX call, which fills it with 256 entries from TTXtabset; every
    ''' later call reuses the same table.
    ''' </summary>
    Public TranslTTXtab As Byte()
    Public WaitState As Boolean
    Public Wsopn As Boolean

    ''' <summary>
    ''' Needs a page of at least 1024 bytes. Bytes not written here keep their previous contents,
    ''' and 1022-1023 are left for GenCRC.
    ''' </summary>
    Sub iniTTXpage(ByRef TTX As Byte())
        Dim aaa As Integer
        Dim empty(1023) As Byte
        Array.Clear(empty, 0, 1023)

        setTTXpage(TTX, 0, 0, "  x42E2F7ABx                           C")

        ' These single bytes overwrite characters of the header string just written, so they must
        ' come after the setTTXpage call.
        TTX(2) = &H3
        TTX(11) = &H5

        setTTXpage(TTX, 24, 0, "xxx ...   xxx ...   xxx ...   xxx ...   ")

        ' Each ten-column segment of row 24 begins with a colour code, NB and a second colour
        ' code. The segment at 960 gets AlphaR, NB, AlphaW; those at 970, 980 and 990 start with
        ' AlphaG, AlphaY and AlphaB.
        TTX(960) = &H1
        TTX(961) = &H1D
        TTX(962) = &H7
        TTX(970) = &H2
        TTX(971) = &H1D
        TTX(972) = &H0
        TTX(980) = &H3
        TTX(981) = &H1D
        TTX(982) = &H0
        TTX(990) = &H4
        TTX(991) = &H1D
        TTX(992) = &H7

        ' All of bytes 1000-1017 default to &HFF. The first two are then overwritten, so this loop
        ' must run first.
        For aaa = 1000 To 1017
            TTX(aaa) = &HFF
        Next aaa
        TTX(1000) = &H11
        TTX(1001) = &HF9

        TTX(1018) = &H91
        TTX(1019) = &H3
        TTX(1020) = &H0
        TTX(1021) = &H0
    End Sub

    ''' <summary>
    ''' Ptr is one before the target because i counts from 1: Ln=24, Col=0 puts the first character
    ''' at 24*40+0-1+1 = 960. Text is not wrapped or clipped, so a string running past column 39
    ''' continues on the next row. One running past the array end throws.
    ''' </summary>
    Sub setTTXpage(ByRef TTX As Byte(), ByVal Ln As Short, ByVal Col As Short, ByVal val As String)
        Dim i As Integer, Ptr As Short
        Ptr = Ln * MaxLineCap + Col - 1
        Dim chr As Char
        Dim chV As Integer
        For i = 1 To Len(val)
            chr = Mid(val, i, 1)
            chV = AscW(chr)
            ' The character's Windows-1250 byte, the code page that TTXtabset maps.
            TTX(Ptr + i) = System.Text.Encoding.GetEncoding(1250).GetBytes(chr)(0)
        Next

    End Sub

    ''' <summary>
    ''' Because TTXp is ByRef, the caller's variable receives the new zero-filled 1024-byte array.
    ''' Each CRLF-separated line goes to row VP plus its index: VP=20 with two lines writes from
    ''' offsets 800 and 840.
    ''' </summary>
    Public Sub Set888page(ByRef TTXp() As Byte, ByVal VP As Byte, ByVal JC As Byte, ByVal Titles As String)
        ReDim TTXp(1023)
        Dim TitList() As String, CLin As Integer, ColPos As Integer
        TitList = Split(Titles, vbCrLf)
        For CLin = 0 To UBound(TitList)
            ' All four JC cases give column 0, and any other JC leaves ColPos at its initial 0, so
            ' every line starts at the left edge.
            Select Case JC ' JC se tu netyka 0 - vlevo, 1 - na stred, 2 - vpravo 
                Case 0 'vlevo
                    ColPos = 0
                Case 1 ' stred 
                    ColPos = 0
                Case 2 ' vpravo
                    ColPos = 0
                Case 3 ' kontinualni text 
                    ColPos = 0
            End Select
            setTTXpage(TTXp, VP + CLin, ColPos, TitList(CLin))
        Next CLin
        ' Translation covers the whole page, including the zero bytes no line wrote.
        TransTTX(TTXp)

    End Sub

    ''' <summary>
    ''' Feeds all 1024 bytes, most significant bit first, into a 17-bit shift register. Whenever the
    ''' bit leaving position 16 was 1, the shifted value is XORed with &amp;H1100B. Only the first
    ''' 1024 bytes are read.
    ''' </summary>
    Sub GenCRC(ByRef TTX As Byte())
        Dim x As Long, BC As Integer, TE As Byte, aba As Byte

        ' With the check bytes zeroed first, the result does not depend on an older checksum.
        ' Anything verifying a page must zero them the same way before recomputing.
        TTX(1022) = 0
        TTX(1023) = 0
        x = 0
        For BC = 0 To 1023
            TE = TTX(BC)
            For aba = 0 To 7
                Dim msk As Byte
                msk = 2 ^ (7 - aba)
                ' Example: x=&H10000 and a 0 bit gives &H20000 Xor &H1100B = &H3100B, masked to
                ' &H1100B. The mask is needed because x*2 moves the top bit to bit 17.
                If (x And &H10000) = 0 Then
                    If (TE And msk) = 0 Then
                        x = x * 2
                    Else
                        x = x * 2 + 1
                    End If
                Else
                    If (TE And msk) = 0 Then
                        x = x * 2
                    Else
                        x = x * 2 + 1
                    End If
                    x = x Xor &H1100B
                End If
                x = x And &H1FFFF
            Next
        Next

        x = x And &HFFFF
        ' The high byte goes to 1022 and the low byte to 1023.
        TTX(1022) = (x \ &H100) And &HFF
        TTX(1023) = x And &HFF

    End Sub

    ''' <summary>
    ''' Maps the listed code-page byte values to page byte values; anything else is returned
    ''' unchanged, so control codes and plain ASCII pass through. The map is not one-to-one:
    ''' &amp;HF9 and &amp;H24 both give &amp;H24.
    ''' </summary>
    Public Function TTXtabset(ByVal i As Integer) As Byte
        Select Case i
            Case &HF9
                Return &H24
            Case &HE8
                Return &H40
            Case &H9D
                Return &H5B
            Case &H9E
                Return &H5C
            Case &HFD
                Return &H5D
            Case &HED
                Return &H5E
            Case &HF8
                Return &H5F
            Case &HE9
                Return &H60
            Case &HE1
                Return &H7B
            Case &HEC
                Return &H7C
            Case &HFA
                Return &H7D
            Case &H9A
                Return &H7E
            Case &HDA
                Return &H80
            Case &H88
                Return &H81
            Case &HE4
                Return &H82
            Case &HC1
                Return &H83
            Case &H8A
                Return &H84
            Case &HC9
                Return &H85
            Case &HCC
                Return &H86
            Case &HCD
                Return &H87
            Case &HF6
                Return &H88
            Case &HFC
                Return &H89
            Case &HDF
                Return &H8A
            Case &HC4
                Return &H8B
            Case &HD4
                Return &H8C
            Case &HD9
                Return &H8D
            Case &HD3
                Return &H8E
            Case &HF3
                Return &H8F
            Case &HF4
                Return &H90
            Case &HC8
                Return &H91
            Case &HCF
                Return &H92
            Case &HEF
                Return &H93
            Case &HD2
                Return &H98
            Case &HF2
                Return &H99
            Case &HD8
                Return &H9C

            Case &H8D
                Return &H9D
            Case &HDD
                Return &H9E
            Case &H8E
                Return &H9F

            Case Else
                Return i
        End Select

    End Function


    ''' <summary>
    ''' Translates the array in place. A second pass is not harmless: &amp;H8D becomes &amp;H9D in
    ''' one pass and &amp;H5B in the next, so each page must be translated exactly once.
    ''' </summary>
    Public Sub TransTTX(ByRef TTX() As Byte)
        Dim iv As Integer
        Try
            ' UBound on the unset table throws, and that exception is what triggers building it.
            ' Once the table exists, the Catch block no longer runs.
            iv = UBound(TranslTTXtab)
        Catch ex As Exception

            ReDim TranslTTXtab(255)

            For iv = LBound(TranslTTXtab) To UBound(TranslTTXtab)
                TranslTTXtab(iv) = TTXtabset(iv)
            Next
        Finally
            ' Finally runs after either branch, so the bytes are translated on the first call as
            ' well as on every later one.
            For iv = LBound(TTX) To UBound(TTX)

                TTX(iv) = TranslTTXtab(TTX(iv))

            Next
        End Try

    End Sub

    ''' <summary>
    ''' An empty string comes back unchanged. Otherwise the translated bytes are decoded again as
    ''' Windows-1250, so the result holds whatever characters that code page assigns to the teletext
    ''' byte values.
    ''' </summary>
    Public Function TransTTXstr(ByVal TTXtext As String) As String
        Dim TTX() As Byte
        If Len(TTXtext) > 0 Then
            ' The text as Windows-1250 bytes, translated, and back.
            TTX = System.Text.Encoding.GetEncoding(1250).GetBytes(TTXtext)
            TransTTX(TTX)
            Return System.Text.Encoding.GetEncoding(1250).GetString(TTX)
        End If
        Return TTXtext
    End Function
    ''' <summary>
    ''' Checks only that the file exists and is exactly 1024 bytes long; the content and check bytes
    ''' are not examined.
    ''' </summary>
    Public Function PageValid(ByVal Path As String) As Boolean
        Dim myFile As FileStream, temp As Boolean = False
        If File.Exists(Path) Then
            myFile = File.OpenRead(Path)
            If myFile.Length = 1024 Then
                temp = True
            End If
            myFile.Close()
        End If
        Return temp
    End Function
    ''' <summary>
    ''' Returns the 1024 file bytes. A missing file, a wrong length or any exception gives a
    ''' one-element array instead of Nothing, so callers test the length.
    ''' </summary>
    Public Function ReadTTXpage(ByVal Path As String) As Byte()
        Dim myReader As BinaryReader, myFile As FileStream, pgData() As Byte
        Try
            If File.Exists(Path) Then '1
                myFile = New FileStream(Path, FileMode.Open, FileAccess.Read) '2
                If myFile.Length = 1024 Then '3
                    myReader = New BinaryReader(myFile)  '4
                    pgData = myReader.ReadBytes(1024)  '5
                    ReadTTXpage = pgData
                    myReader.Close() ' 6
                Else
                    pgData = New Byte(0) {}
                End If
                myFile.Close()
            Else
                pgData = New Byte(0) {}
            End If
        Catch ex As Exception
            pgData = New Byte(0) {}
        End Try
        Return pgData

    End Function
    ''' <summary>
    ''' GenCRC writes into the caller's array even though it is passed ByVal, because arrays are
    ''' reference types.
    ''' </summary>
    Public Sub WriteTTXpageCRC(ByVal TTX() As Byte, ByVal Path As String)
        GenCRC(TTX)
        WriteTTXpage(TTX, Path)

    End Sub

    Public Sub WriteTTXpageTransCRC(ByVal TTX() As Byte, ByVal Path As String)
        ' Translating before the checksum makes the check value cover the bytes actually written;
        ' reversing the order would leave a stale CRC.
        TransTTX(TTX)
        WriteTTXpageCRC(TTX, Path)
    End Sub
    Sub WriteTTXpage(ByVal TTX() As Byte, ByVal Path As String)
        Dim myWriter As BinaryWriter, myFile As FileStream

        ' FileMode.Create replaces any existing file. The array is written whole, with no length
        ' check.
        myFile = New FileStream(Path, FileMode.Create, FileAccess.Write) '2
        myWriter = New BinaryWriter(myFile)  '4
        myWriter.Write(TTX)  '5
        myWriter.Close()
        myFile.Close()

    End Sub
    Public Function Lspace(ByVal strOrig As String, ByVal lenOut As Integer) As String
        ' Pads on the left to lenOut: Lspace("12", 4) gives "  12". A string longer than lenOut
        ' makes Space throw rather than truncating.
        Return Space(lenOut - Len(strOrig)) & strOrig
    End Function
    Public Function Rspace(ByVal strOrig As String, ByVal lenOut As Integer) As String
        ' Same padding on the right: Rspace("12", 4) gives "12  ", with the same exception for an
        ' over-long string.
        Return strOrig & Space(lenOut - Len(strOrig))
    End Function

    Public Structure GSIrec ' zakladni radek databaze 
        Public CPN As String
        Public DFC As String
        Public DSC As String
        Public CCT As String
        Public LC As Byte
        Public OPT As String
        Public OET As String
        Public TPT As String
        Public TET As String
        Public TN As String
        Public TCD As String
        Public SLR As String
        Public CD As Date
        Public RD As Date
        Public RN As Integer
        Public TNB As Long
        Public TNS As Long
        Public TNG As Integer
        Public MNC As Byte
        Public MNR As Byte
        Public TCS As Byte
        Public TCP As Long
        Public TCF As Long
        Public TND As Byte
        Public DSN As Byte
        Public CO As String
        Public PUB As String
        Public EN As String
        Public ECD As String
        Public UDA As String
    End Structure
    ''' <summary>
    ''' VP and JC have the same names and Byte types as Set888page's row and justification
    ''' parameters.
    ''' </summary>
    Public Structure TTIrec
        Public SGN As Byte
        Public SN As Integer
        Public EBN As Byte
        Public CS As Byte
        Public TCI As Long
        Public TCO As Long
        Public VP As Byte
        Public JC As Byte
        Public CF As Byte

        Public TF As String

        Public Sent As Boolean
        Public TTX888 As Byte()
    End Structure
    Public Structure TimeCode
        Public Hours As Byte
        Public Minutes As Byte
        Public Seconds As Byte
        Public Frames As Byte
    End Structure
    Public Structure PageInfo
        Public Typ As Byte
        Public FlyCnt As Byte
        Public State As Byte
        Public Atribs As Byte
        Public Path As String
        Public Lnk As String
        Public TTX1k() As Byte
    End Structure
    Public Structure FLPtrs
        Public Col As Single
        Public Lin As Single
        Public CharWidth As Single
        Public CharHeight As Single
        Public Font As String
        Public Text As Byte()
    End Structure

End Module
