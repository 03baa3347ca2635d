Imports System.IO
Imports System.Text

''' <summary>
''' Picks a text file's encoding from its byte-order mark, then IsTextUnicode tests, then a scan for
''' UTF-8 byte sequences.
''' </summary>
Public Class UniTextReader
    Private Const IS_TEXT_UNICODE_ASCII16 As Integer = &H1
    Private Const IS_TEXT_UNICODE_REVERSE_ASCII16 As Integer = &H10
    Private Const IS_TEXT_UNICODE_STATISTICS As Integer = &H2
    Private Const IS_TEXT_UNICODE_REVERSE_STATISTICS As Integer = &H20
    Private Const IS_TEXT_UNICODE_CONTROLS As Integer = &H4
    Private Const IS_TEXT_UNICODE_REVERSE_CONTROLS As Integer = &H40
    Private Const IS_TEXT_UNICODE_SIGNATURE As Integer = &H8
    Private Const IS_TEXT_UNICODE_REVERSE_SIGNATURE As Integer = &H80
    Private Const IS_TEXT_UNICODE_ILLEGAL_CHARS As Integer = &H100
    Private Const IS_TEXT_UNICODE_ODD_LENGTH As Integer = &H200
    Private Const IS_TEXT_UNICODE_DBCS_LEADBYTE As Integer = &H400
    Private Const IS_TEXT_UNICODE_NULL_BYTES As Integer = &H1000

    Private Const IS_TEXT_UNICODE_UNICODE_MASK As Integer = &HF
    Private Const IS_TEXT_UNICODE_REVERSE_MASK As Integer = &HF0
    Private Const IS_TEXT_UNICODE_NOT_UNICODE_MASK As Integer = &HF00
    Private Const IS_TEXT_UNICODE_NOT_ASCII_MASK As Integer = &HF000

    ''' <summary>
    ''' lpi is in and out: on entry the tests to run, on return the tests that passed.
    ''' </summary>
    Declare Function IsTextUnicode Lib "advapi32" (ByVal lpBuffer As Byte(), ByVal cb As Integer, ByRef lpi As Integer) As Integer

    ''' <summary>
    ''' reads the text from a file regardless of storage format (Unicode, Unicode Big Endian, ASCII)
    ''' I consider there must be a better implementation, but I haven't found one yet
    ''' </summary>
    ''' <param name="FileName">the name and path of the file</param>
    ''' <returns>a string with the text from the file</returns>
    ''' <remarks>used as .ReadTextFromFile(path)</remarks>

    Public Function ReadTextFromFile(ByVal FileName As String) As String

        Dim myStreamReader As StreamReader
        Dim myTextEncoding As Encoding = Nothing
        Dim myTextBOM(4) As Byte
        Dim myFileStream As FileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

        ' The stream is closed even when reading or guessing fails.
        Try
            If myFileStream.CanSeek Then

                ' Files shorter than 4 bytes leave zeros in the rest of the buffer. The position is
                ' not rewound, so GuessEncoding's sample starts at byte 4.
                myFileStream.Read(myTextBOM, 0, 4)

                If myTextBOM(0) = &HEF And myTextBOM(1) = &HBB And myTextBOM(2) = &HBF Then

                    myTextEncoding = Encoding.UTF8

                End If

                If (myTextBOM(0) = &HFF And myTextBOM(1) = &HFE Or myTextBOM(0) = &HFE And myTextBOM(1) = &HFF) Or (myTextBOM(0) = 0 And myTextBOM(1) = 0 And myTextBOM(2) = &HFE And myTextBOM(3) = &HFF) Then

                    myTextEncoding = Encoding.Unicode

                End If


                If IsNothing(myTextEncoding) Then myTextEncoding = GuessEncoding(myFileStream)


            Else

                myTextEncoding = GuessEncoding(myFileStream)

            End If
        Finally
            If Not IsNothing(myFileStream) Then myFileStream.Close()
        End Try

        If Not IsNothing(myTextEncoding) Then

            ' With detectEncodingFromByteOrderMarks True, a mark in the file overrides the chosen
            ' encoding.
            myStreamReader = New StreamReader(FileName, myTextEncoding, True)

            ReadTextFromFile = myStreamReader.ReadToEnd

            myStreamReader.Close()

        Else

            ReadTextFromFile = CStr(0)

        End If

    End Function

    Public Function GuessEncoding(ByVal oStream As Stream) As Encoding

        Dim myEncodingByte As Byte
        Dim myEncodingShort As Short
        Dim myIsAllAscii As Boolean
        Dim myIsProbablyAnsi As Boolean

        Dim myBytesToTest As Byte()
        ' A zero-length stream gives an empty array (upper bound -1).
        If oStream.Length < 8192 Then
            ReDim myBytesToTest(CInt(oStream.Length - 1))
        Else
            ReDim myBytesToTest(8191)
        End If
        '8192 bytes or the whole stream if its smaller than 8k

        Dim myBinReader As New BinaryReader(oStream)

        myBinReader.Read(myBytesToTest, 0, myBytesToTest.Length)

        ' Any pass of the ASCII16 or signature tests, in either byte order, returns little-endian
        ' UTF-16.
        Dim myIsTextUnicode As Integer = IS_TEXT_UNICODE_ASCII16 Or IS_TEXT_UNICODE_REVERSE_ASCII16 Or IS_TEXT_UNICODE_SIGNATURE Or IS_TEXT_UNICODE_REVERSE_SIGNATURE

        If IsTextUnicode(myBytesToTest, myBytesToTest.Length, myIsTextUnicode) Then

            Return Encoding.Unicode

        End If

        ' A pass of the statistics test alone is also taken as little-endian UTF-16.
        myIsTextUnicode = IS_TEXT_UNICODE_STATISTICS

        If IsTextUnicode(myBytesToTest, myBytesToTest.Length, myIsTextUnicode) Then

            Return Encoding.Unicode

        End If

        myBinReader.BaseStream.Position = 0
        myIsAllAscii = True
        myIsProbablyAnsi = False

        ' Scans the whole stream from the start, not only the sample, stopping before the last
        ' byte.
        Do While myBinReader.BaseStream.Position < myBinReader.BaseStream.Length - 1
            '1 Byte:  &HC0 To &HDF ' 2 Byte: &HE0 To &HEF

            myEncodingByte = myBinReader.ReadByte

            ' Bytes 128-223 open a two-byte sequence whose next byte must be &H80-&HBF. C3 A9
            ' passes; E9 20 ends the scan as ANSI.
            If myEncodingByte > 127 And myEncodingByte < 224 Then

                If myIsAllAscii Then myIsAllAscii = False

                myEncodingByte = myBinReader.ReadByte
                '&H80 To &HBF

                If myEncodingByte < &H80 Or myEncodingByte > &HBF Then

                    myIsProbablyAnsi = True

                End If

            ElseIf myEncodingByte >= 224 Then

                If myIsAllAscii Then myIsAllAscii = False

                ' Bytes from &HF0 open a four-byte sequence, which has a third continuation byte.
                Dim myFourBytes As Boolean = myEncodingByte >= &HF0

                ' A sequence that the end of the stream cuts short is not UTF-8.
                If myBinReader.BaseStream.Length - myBinReader.BaseStream.Position < If(myFourBytes, 3, 2) Then
                    myIsProbablyAnsi = True
                    Exit Do
                End If

                ' ReadInt16 is little-endian. For E2 82 AC the short is &HAC82, with low &H82 and
                ' high &HAC, both continuation bytes.
                myEncodingShort = myBinReader.ReadInt16

                Dim myLowByte As Integer = myEncodingShort And &HFF
                Dim myHighByte As Integer = (myEncodingShort >> 8) And &HFF

                If myLowByte < &H80 Or myLowByte > &HBF Or myHighByte < &H80 Or myHighByte > &HBF Then

                    myIsProbablyAnsi = True

                End If

                If myFourBytes And Not myIsProbablyAnsi Then

                    myEncodingByte = myBinReader.ReadByte

                    If myEncodingByte < &H80 Or myEncodingByte > &HBF Then myIsProbablyAnsi = True

                End If

            End If

            If myIsProbablyAnsi Then Exit Do

        Loop

        ' Rewound so the caller can read the stream from the beginning.
        myBinReader.BaseStream.Position = 0

        ' An invalid sequence gives the system ANSI code page. Only bytes below 128 give ASCII.
        ' Otherwise UTF-8.
        If myIsProbablyAnsi Then

            Return Encoding.Default

        Else

            If myIsAllAscii Then

                Return Encoding.ASCII

            Else

                Return Encoding.UTF8

            End If

        End If

    End Function

End Class
