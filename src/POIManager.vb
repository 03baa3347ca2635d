' Holds point-of-interest data: POI and POIFolder carry editable fields (Name, Description, Lon,
' Lat) next to i_ fields that mirror a little-endian binary record, and their Pack and Unpack
' convert between object and record. Each Pack writes a size placeholder, the fixed fields and
' length-prefixed UTF-16 strings, pads to a 4-byte boundary, then overwrites the placeholder with
' the total length; Unpack reads the same order and refreshes DeletedFlag and the editable fields.
' POIs and POIFolders are ArrayList subclasses typed by shadowing, and a folder nests both.
' CoordinateConverter keeps a coordinate as a magnitude plus a sign, kept in step with its degree,
' minute and second parts, and formats or parses it.
Imports System.IO

Public Class POIManager

    ''' <summary>
    ''' Builds a dump of 16 bytes per row: each row lists two-digit hex values and ends with the
    ''' printable rendering of the same bytes. That text column is gathered in s and only appended
    ''' when the next row starts or after the loop, so on the first byte the header line gets an
    ''' empty column and a line break; an empty array yields just the header.
    ''' </summary>
    Public Shared Function HexDump(ByVal Bytes As Byte()) As String
        Dim b As Byte
        Dim i As Integer
        Dim s As String
        Dim Result As String

        Result = "----- HexDump - Size: " & CStr(Bytes.Length)
        s = ""
        i = 0
        For Each b In Bytes
            If (i Mod 16) = 0 Then
                Result = Result & " " & s & vbNewLine
                s = ""
            End If
            ' Hex does not pad, so values below 16 get a leading zero to keep every cell two
            ' characters plus a space wide.
            If b < 16 Then
                Result = Result & "0"
            End If
            Result = Result & Hex(b) & " "
            ' Bytes 32 to 127 print as their character; all others show as a dot.
            If b > 31 And b < 128 Then
                s = s & Chr(b)
            Else
                s = s & "."
            End If
            i += 1
        Next

        ' A short last row is padded three spaces per missing byte so its text column lines up;
        ' for 20 bytes the last row holds 4 and gets (16 - 4) * 3 = 36 spaces.
        If (i Mod 16) <> 0 Then
            Result = Result & Space((16 - (i Mod 16)) * 3)
        End If
        Result = Result & " " & s & vbNewLine
        Result = Result & vbNewLine
        Return Result
    End Function

End Class

''' <summary>
''' One folder record. ID, Name, POIs and Subfolders form the program's own tree; the i_ fields are
''' the values read from or written to the binary record, and Pack takes the name from Name rather
''' than i_Name.
''' </summary>
<Serializable()> Public Class POIFolder
    ' version 2 iClarify
    Private Const UPOIGROUP_VERSION As Byte = 2
    Private Const FLAG_WPOIGROUP_DELETED_NOSYNC As Integer = 2
    Private Const DEFAULT_WPOIGROUP_ICON As Short = 0
    Private Const DEFAULT_WPOIGROUP_ZOOM As Integer = 4096
    Private Const FLAG_WPOIGROUP_NOTSYNCRONIZED As Integer = 8 ' iClarify naplo alapjn

    Public ID As Guid = Guid.NewGuid
    Public Name As String = ""
    Public POIs As New POIs
    Public Subfolders As New POIFolders
    Public DeletedFlag As Boolean = False

    Public i_pSize As Integer = 0
    Public i_version As Byte = UPOIGROUP_VERSION
    ''' <summary>
    ''' Rnd returns a value in [0, 1), so after rounding by CType this is an integer from 0 to
    ''' 32768.
    ''' </summary>
    Public i_GUI As Integer = CType(Rnd() * 32768, Integer)
    Public i_updatetime As Integer = 0
    ''' <summary>
    ''' New folders start with bit 8 set, which the notes in Unpack mark as not synchronized.
    ''' </summary>
    Public i_flags As Integer = FLAG_WPOIGROUP_NOTSYNCRONIZED
    Public i_Zoom As Integer = DEFAULT_WPOIGROUP_ZOOM
    ''' <summary>
    ''' Stays -1 until Unpack reads a stored index.
    ''' </summary>
    Public i_idx As Integer = -1
    Public i_idx_db As Integer = 0
    Public i_idx_cat As Integer = 0
    Public i_fVisible As Byte = 1
    Public i_Icon As Short = DEFAULT_WPOIGROUP_ICON
    Public i_lName As Byte = 0
    Public i_Name As String = ""


    Public Sub New()
        Randomize()
    End Sub

    ''' <summary>
    ''' Fixed part in write order: size, version byte, GUI, update time, flags, zoom, idx, idx_db,
    ''' idx_cat (Int32 each), visible byte and Int16 icon, 36 bytes in all, followed by the name
    ''' block.
    ''' </summary>
    Public Function Pack() As Byte()
        Dim Z As New MemoryStream
        Dim w As New BinaryWriter(Z)
        ' Placeholder only; the real size is known after padding and is written over these first
        ' four bytes at the end.
        w.Write(i_pSize)
        w.Write(i_version)
        w.Write(i_GUI)
        w.Write(i_updatetime)
        w.Write(i_flags)
        w.Write(i_Zoom)
        w.Write(i_idx)
        w.Write(i_idx_db)
        w.Write(i_idx_cat)
        w.Write(i_fVisible)
        w.Write(i_Icon)

        Dim s As String
        ' Name block: one byte holding the character count plus one for the terminator, the
        ' UTF-16LE characters, then two zero bytes; an empty name is a single zero byte. Cutting
        ' to 254 characters keeps count + 1 within a byte.
        If Name.Length > 0 Then
            If Name.Length > 254 Then
                s = Name.Substring(0, 254)
            Else
                s = Name
            End If

            w.Write(CType(s.Length + 1, Byte))
            w.Write(System.Text.Encoding.Unicode.GetBytes(s))
            w.Write(New Byte() {0, 0})
        Else
            w.Write(CType(0, Byte))
        End If

        ' Pads to a multiple of 4. New Byte(n) {} has upper bound n, so 4 - (length Mod 4) zero
        ' bytes are added: an empty-name folder is 37 bytes and gets 3 to reach 40; the name
        ' "Home" gives 37 + 8 + 2 = 47 and gets 1 to reach 48.
        If Z.Length Mod 4 > 0 Then
            w.Write(New Byte(3 - Z.Length Mod 4) {})
        End If

        ' Rewinds and overwrites the placeholder with the final padded length; the object's own
        ' i_pSize is not changed.
        w.BaseStream.Position = 0
        w.Write(CType(Z.Length, Integer))

        ' ToArray returns the whole buffer whatever the position, so rewinding to 0 does not
        ' shorten the result.
        Pack = Z.ToArray
        w.Close()
    End Function

    ''' <summary>
    ''' Reads the layout Pack writes. 37 bytes is the 36-byte fixed part plus the name length byte;
    ''' shorter data returns with every field unchanged. The terminator and padding after the name
    ''' are not read.
    ''' </summary>
    Public Sub Unpack(ByVal Data() As Byte)
        If Data.Length < 37 Then
            Exit Sub
        End If

        Dim Z As New MemoryStream(Data)
        With New BinaryReader(Z)
            i_pSize = .ReadInt32
            i_version = .ReadByte
            i_GUI = .ReadInt32 'GUI of wpoi group = last telestate GUID
            i_updatetime = .ReadInt32 'time of last telestate 
            i_flags = .ReadInt32 '8=not synchronized, 2=wpoi deleted, dont send to iGO 
            ' DeletedFlag mirrors bit 2; bit 8 is kept only in i_flags.
            DeletedFlag = (i_flags And FLAG_WPOIGROUP_DELETED_NOSYNC) <> 0
            i_Zoom = .ReadInt32 ' Nagyitas
            i_idx = .ReadInt32 ' Adatbazis index
            i_idx_db = .ReadInt32 ' Fuggetlen az adatbazistol, csak a programon belul hasznaljuk az i_idx mellett
            i_idx_cat = .ReadInt32 ' Es a Kategoria idx-je is
            i_fVisible = .ReadByte
            i_Icon = .ReadInt16
            i_lName = .ReadByte

            ' A length byte of n means n - 1 UTF-16 characters, so (n - 1) * 2 bytes; with 0 the
            ' previous Name is kept.
            If i_lName > 0 Then
                i_Name = System.Text.Encoding.Unicode.GetString(.ReadBytes((i_lName - 1) * 2))
                Name = i_Name
            End If
            .Close()
        End With
    End Sub

End Class

''' <summary>
''' Typed view over an ArrayList of folders. Its members shadow rather than override, so they apply
''' only when the list is used through a POIFolders reference.
''' </summary>
<Serializable()> Public Class POIFolders
    Inherits ArrayList

    Default Public Shadows Property Item(ByVal index As Integer) As POIFolder
        Get
            Return CType(MyBase.Item(index), POIFolder)
        End Get
        Set(ByVal Value As POIFolder)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Add(ByVal value As POIFolder) As Integer
        Return MyBase.Add(value)
    End Function

    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As POIFolder)
        MyBase.Insert(index, value)
    End Sub

    Public Shadows Sub Remove(ByVal obj As POIFolder)
        MyBase.Remove(obj)
    End Sub

End Class

''' <summary>
''' One point of interest. As with POIFolder, the i_ fields mirror the binary record while Pack
''' takes coordinates and text from Lon, Lat, Name and Description.
''' </summary>
<Serializable()> Public Class POI
    ' version 1 iClarify
    Private Const UPOILABEL_VERSION As Byte = 1
    Private Const FLAG_WPOI_DELETED_NOSYNC As Integer = 2
    Private Const FLAG_WPOI_NOTSYNCRONIZED As Integer = 8
    Private Const DEFAULT_WPOILABEL_ICON As Integer = 0
    Private Const DEFAULT_WPOILABEL_ZOOM As Integer = 4096
    Public Enum OriginType As Integer
        Natural
        iGO
        KML
        GPX
        CSV
    End Enum

    Public ID As Guid = Guid.NewGuid
    Public Name As String = ""
    Public Description As String = ""
    Public Lon As Double = 0
    Public Lat As Double = 0
    Public Alt As Integer = 0
    Public OriginalXML As System.Xml.XmlElement
    Public Origin As OriginType = OriginType.Natural
    Public DeletedFlag As Boolean = False

    Public i_pSize As Integer = 0
    Public i_Version As Byte = UPOILABEL_VERSION
    Public i_GUI As Integer = CType(Rnd() * 32768, Integer)
    Public i_timestamp As Integer = 0
    Public i_idx As Integer = -1
    Public i_idx_db As Integer = 0
    Public i_idx_group As Integer = -1
    Public i_fVisible As Byte = 1
    Public i_flag As Integer = FLAG_WPOI_NOTSYNCRONIZED
    Public i_xpos As Integer = 0
    Public i_ypos As Integer = 0
    Public i_Zoom As Integer = DEFAULT_WPOILABEL_ZOOM
    Public i_Icon As Integer = DEFAULT_WPOILABEL_ICON
    Public i_lLabel As Byte = 0
    Public i_Label As String = ""
    Public i_lParams As Byte = 0
    Public i_Params As String = ""

    ''' <summary>
    ''' Field-by-field copy including ID and i_GUI, so both objects carry the same identity values.
    ''' OriginalXML is a reference, so both share the same XML element.
    ''' </summary>
    Public Function Clone() As POI
        Clone = New POI
        Clone.ID = ID
        Clone.Name = Name
        Clone.Description = Description
        Clone.Lon = Lon
        Clone.Lat = Lat
        Clone.Alt = Alt
        Clone.OriginalXML = OriginalXML
        Clone.Origin = Origin
        Clone.DeletedFlag = DeletedFlag

        Clone.i_pSize = i_pSize
        Clone.i_Version = i_Version
        Clone.i_GUI = i_GUI
        Clone.i_timestamp = i_timestamp
        Clone.i_idx = i_idx
        Clone.i_idx_db = i_idx_db
        Clone.i_idx_group = i_idx_group
        Clone.i_fVisible = i_fVisible
        Clone.i_flag = i_flag
        Clone.i_xpos = i_xpos
        Clone.i_ypos = i_ypos
        Clone.i_Zoom = i_Zoom
        Clone.i_Icon = i_Icon
        Clone.i_lLabel = i_lLabel
        Clone.i_Label = i_Label
        Clone.i_lParams = i_lParams
        Clone.i_Params = i_Params
    End Function

    ''' <summary>
    ''' Returns longitude first, then latitude, with hemisphere labels from the converter, then the
    ''' integer Alt. The KML format drops the spaces after the commas.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Format As CoordinateConverter.CoordinateFormat) As String
        Get
            Dim LonConvert As New CoordinateConverter(Lon)
            Dim LatConvert As New CoordinateConverter(Lat)
            Dim strFmt As String

            If Format = CoordinateConverter.CoordinateFormat.KML Then
                strFmt = "{0},{1},{2}"
            Else
                strFmt = "{0}, {1}, {2}"
            End If
            Return String.Format(strFmt, LonConvert.ToString(Format, CoordinateConverter.CoordinateType.Lon, True), LatConvert.ToString(Format, CoordinateConverter.CoordinateType.Lat, True), Alt)
        End Get
    End Property

    ''' <summary>
    ''' Same scheme as POIFolder.Pack with a 46-byte fixed part (the icon is Int32 here) and two
    ''' text blocks, Name then Description, each length-prefixed and zero-terminated.
    ''' </summary>
    Public Function Pack() As Byte()
        Dim Z As New MemoryStream
        Dim w As New BinaryWriter(Z)
        w.Write(i_pSize)
        w.Write(i_Version)
        w.Write(i_GUI)
        w.Write(i_timestamp)
        w.Write(i_idx)
        w.Write(i_idx_db)
        w.Write(i_idx_group)
        w.Write(i_fVisible)
        w.Write(i_flag)
        ' Coordinates are stored as Int32 with 23 fractional bits: 19.5 degrees becomes 19.5 *
        ' 8388608 = 163577856. CType rounds to nearest, and Int32 holds about ±256 degrees at this
        ' scale.
        w.Write(CType(Lon * 2 ^ 23, Integer))
        w.Write(CType(Lat * 2 ^ 23, Integer))
        w.Write(i_Zoom)
        w.Write(i_Icon)

        Dim s As String
        If Name.Length > 0 Then
            If Name.Length > 254 Then
                s = Name.Substring(0, 254)
            Else
                s = Name
            End If

            w.Write(CType(s.Length + 1, Byte))
            w.Write(System.Text.Encoding.Unicode.GetBytes(s))
            w.Write(New Byte() {0, 0})
        Else
            w.Write(CType(0, Byte))
        End If

        If Description.Length > 0 Then
            If Description.Length > 254 Then
                s = Description.Substring(0, 254)
            Else
                s = Description
            End If

            w.Write(CType(s.Length + 1, Byte))
            w.Write(System.Text.Encoding.Unicode.GetBytes(s))
            w.Write(New Byte() {0, 0})
        Else
            w.Write(CType(0, Byte))
        End If

        ' Padding as in POIFolder.Pack; with empty name and description the record is 46 + 2 = 48
        ' bytes, already a multiple of 4, so nothing is added.
        If Z.Length Mod 4 > 0 Then
            w.Write(New Byte(3 - Z.Length Mod 4) {})
        End If

        w.BaseStream.Position = 0
        w.Write(CType(Z.Length, Integer))

        Pack = Z.ToArray
        w.Close()
    End Function

    ''' <summary>
    ''' Reverses Pack. 47 bytes covers the fixed part plus the name length byte; the Name and
    ''' Description blocks are read in the order Pack writes them.
    ''' </summary>
    Public Sub Unpack(ByVal Data() As Byte)
        If Data.Length < 47 Then ' Ha nincs benne legalabb 1 karakter, akkor nem fog vegbemenni
            Exit Sub
        End If

        Dim Z As New MemoryStream(Data)
        With New BinaryReader(Z)
            i_pSize = .ReadInt32
            i_Version = .ReadByte
            i_GUI = .ReadInt32 'GUI of wpoi group = last telestate GUID
            i_timestamp = .ReadInt32 'time of last telestate 
            i_idx = .ReadInt32 ' Sorszam
            i_idx_db = .ReadInt32
            i_idx_group = .ReadInt32
            i_fVisible = .ReadByte
            i_flag = .ReadInt32 '8=not synchronized, 2=wpoi deleted, dont send to iGO
            DeletedFlag = (i_flag And FLAG_WPOI_DELETED_NOSYNC) <> 0
            i_xpos = .ReadInt32 ' m_iXPos
            ' Undoes the 2^23 scaling: 163577856 / 8388608 = 19.5. The / operator yields a Double,
            ' so fractions survive.
            Lon = i_xpos / 2 ^ 23 ' Long.
            i_ypos = .ReadInt32 '  m_iYPos
            Lat = i_ypos / 2 ^ 23 '   Lat.
            i_Zoom = .ReadInt32 ' Nagyitas
            i_Icon = .ReadInt32
            i_lLabel = .ReadByte ' Nev hossza
            If i_lLabel > 0 Then    ' Nev, csak ha nem ures.
                i_Label = System.Text.Encoding.Unicode.GetString(.ReadBytes((i_lLabel - 1) * 2))
                Name = i_Label
                ' Skips the name's two zero bytes so the description length byte is read from the
                ' right place.
                .ReadBytes(2)
            End If
            i_lParams = .ReadByte
            If i_lParams > 0 Then
                i_Params = System.Text.Encoding.Unicode.GetString(.ReadBytes((i_lParams - 1) * 2))
                Description = i_Params
                .ReadBytes(2)
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Clears bit 2 only when it is set, so the subtraction removes just that bit, then re-derives
    ''' DeletedFlag; bit 8 and the other bits are left alone.
    ''' </summary>
    Public Sub UnDelete()
        If (i_flag And FLAG_WPOI_DELETED_NOSYNC) <> 0 Then
            i_flag = i_flag - FLAG_WPOI_DELETED_NOSYNC
            DeletedFlag = (i_flag And FLAG_WPOI_DELETED_NOSYNC) <> 0
        End If
    End Sub

    ''' <summary>
    ''' Or sets bit 2 and leaves every other bit, such as 8, as it was; DeletedFlag is then
    ''' re-derived from the flags.
    ''' </summary>
    Public Sub SetDeleted()
        If Not (i_flag And FLAG_WPOI_DELETED_NOSYNC) Then
            i_flag = i_flag Or FLAG_WPOI_DELETED_NOSYNC
            DeletedFlag = (i_flag And FLAG_WPOI_DELETED_NOSYNC) <> 0
        End If
    End Sub

End Class

''' <summary>
''' Typed list of POI, shadowing ArrayList members in the same way as POIFolders.
''' </summary>
<Serializable()> Public Class POIs
    Inherits ArrayList

    Default Public Shadows Property Item(ByVal index As Integer) As POI
        Get
            Return CType(MyBase.Item(index), POI)
        End Get
        Set(ByVal Value As POI)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Add(ByVal value As POI) As Integer
        Return MyBase.Add(value)
    End Function

    Public Shadows Sub Insert(ByVal index As Integer, ByVal value As POI)
        MyBase.Insert(index, value)
    End Sub

    Public Shadows Sub Remove(ByVal obj As POI)
        MyBase.Remove(obj)
    End Sub

End Class

Public Class POIDragDropContainer
    Public ParentID As Guid
    Public POIs As New POIs
End Class

''' <summary>
''' Holds one latitude or longitude as its absolute value pDec with a separate pSign; pDeg, pMin,
''' pSec and pGPSMin are the degree, whole-minute, second and decimal-minute parts of that absolute
''' value. Each setter stores what it is given and then rebuilds pDec from the parts or the parts
''' from pDec.
''' </summary>
Public Class CoordinateConverter
    Public Enum CoordinateFormat As Integer
        Deg = 1
        DegMin = 2
        DegMinSec = 3
        KML = 4
    End Enum

    Public Enum CoordinateType As Integer
        Lat
        Lon
    End Enum

    Private pDec As Double
    Private pDeg As Integer
    Private pMin As Integer
    Private pGPSMin As Double
    Private pSec As Double
    ''' <summary>
    ''' Keeping the sign apart lets a value between -1 and 0 stay negative even though its degree
    ''' part is 0.
    ''' </summary>
    Private pSign As Integer = 1

    ''' <summary>
    ''' Example: -19.0404 gives pSign -1, pDec 19.0404, pDeg 19, pMin 2, pGPSMin 2.424 and pSec
    ''' 25.44.
    ''' </summary>
    Public Sub New(ByVal DecimalPosition As Double)
        pDec = Math.Abs(DecimalPosition)
        If DecimalPosition < 0 Then
            pSign = -1
        Else
            pSign = 1
        End If
        ConvertDecToDeg()
    End Sub

    ''' <summary>
    ''' Only the sign of Deg counts; Min and Sec are stored as given. Example 47, 30, 15 gives
    ''' pGPSMin 30.25 and pDec 47.5041666….
    ''' </summary>
    Public Sub New(ByVal Deg As Integer, ByVal Min As Integer, ByVal Sec As Double)
        pDeg = Math.Abs(Deg)
        pMin = Min
        pSec = Sec
        pGPSMin = pMin + (pSec / 60)
        If Deg < 0 Then
            pSign = -1
        Else
            pSign = 1
        End If
        ConvertDegToDec()
    End Sub

    ''' <summary>
    ''' Degrees with decimal minutes: 47, 30.5 gives pMin 30, pSec 30 and pDec 47.5083333….
    ''' </summary>
    Public Sub New(ByVal Deg As Integer, ByVal Min As Double)
        pDeg = Math.Abs(Deg)
        pMin = Math.Truncate(Min)
        pSec = (Min - pMin) * 60
        pGPSMin = Min
        If Deg < 0 Then
            pSign = -1
        Else
            pSign = 1
        End If
        ConvertDegToDec()
    End Sub

    Public Property Dec() As Double
        Get
            Dec = pDec * pSign
        End Get
        Set(ByVal Value As Double)
            pDec = Math.Abs(Value)
            If Value < 0 Then
                pSign = -1
            Else
                pSign = 1
            End If
            ConvertDecToDeg()
        End Set
    End Property

    ''' <summary>
    ''' Setting Deg replaces the sign with that of the new value, so setting 0 makes the coordinate
    ''' positive.
    ''' </summary>
    Public Property Deg() As Integer
        Get
            Deg = pDeg * pSign
        End Get
        Set(ByVal value As Integer)
            pDeg = Math.Abs(value)
            If value < 0 Then
                pSign = -1
            Else
                pSign = 1
            End If
            ConvertDegToDec()
        End Set
    End Property

    ''' <summary>
    ''' Changing Min keeps pSec and rebuilds pGPSMin from both.
    ''' </summary>
    Public Property Min() As Integer
        Get
            Min = pMin
        End Get
        Set(ByVal value As Integer)
            pMin = value
            pGPSMin = pMin + (pSec / 60)
            ConvertDegToDec()
        End Set
    End Property

    ''' <summary>
    ''' Tizedesjegy: percek egyuttal.
    ''' </summary>
    Public Property GPSMin() As Double
        Get
            Return pGPSMin
        End Get
        Set(ByVal value As Double)
            ' Splits decimal minutes into whole minutes and seconds, overwriting any earlier pSec.
            pGPSMin = value
            pMin = Math.Truncate(value)
            pSec = (value - pMin) * 60
            ConvertDegToDec()
        End Set
    End Property


    Public Property Sec() As Double
        Get
            Sec = pSec
        End Get
        Set(ByVal value As Double)
            pSec = value
            pGPSMin = pMin + (pSec / 60)
            ConvertDegToDec()
        End Set
    End Property

    ''' <summary>
    ''' For a positive pDec of 47.5041666…, Deg gives "47.504167°", DegMin gives the label then
    ''' "47°30.25000'", DegMinSec gives the label then "47°30'15.000"" and KML gives
    ''' "47.5041666667". Deg and KML carry the sign in the number and ignore Prefix.
    ''' </summary>
    Public Function ToString(ByVal Format As CoordinateFormat, ByVal CoordType As CoordinateType, ByVal ShowLabel As Boolean) As String
        Dim strTemp As String
        Dim Prefix As String
        Dim OldCulture As System.Globalization.CultureInfo

        ' The thread culture is switched to the invariant one so decimals print with "." in any
        ' locale, and it is restored before returning.
        OldCulture = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

        strTemp = ""

        ' With labels, the hemisphere text comes from the program's resources, with separate texts
        ' for negative and positive latitude and longitude; without labels only a negative value
        ' gets "-".
        If ShowLabel Then
            Select Case CoordType
                Case CoordinateType.Lat
                    If pSign < 0 Then
                        Prefix = MainExplorer.RM.GetString("CoordinateConverter_LatNegLabel")
                    Else
                        Prefix = MainExplorer.RM.GetString("CoordinateConverter_LatPosLabel")
                    End If
                Case Else
                    If pSign < 0 Then
                        Prefix = MainExplorer.RM.GetString("CoordinateConverter_LonNegLabel")
                    Else
                        Prefix = MainExplorer.RM.GetString("CoordinateConverter_LonPosLabel")
                    End If
            End Select
        Else
            If pSign > 0 Then
                Prefix = ""
            Else
                Prefix = "-"
            End If
        End If

        Select Case Format
            Case CoordinateFormat.Deg
                strTemp = String.Format("{0:0.000000}°", pDec * pSign)
            ' DegMin and DegMinSec split the value rounded to the last digit they show (1/100000
            ' minute, 1/1000 second), so that 59.9996 seconds carry into the minute and degree
            ' instead of printing as 60.
            Case CoordinateFormat.DegMin
                ' Example: 47.999999999 × 6000000 rounds to 288000000 units, which prints as
                ' 48°00.00000'.
                Dim Units As Long = Math.Round(pDec * 6000000)
                strTemp = String.Format("{0}{1}°{2:00.00000}'", Prefix, Units \ 6000000, (Units Mod 6000000) / 100000)
            Case CoordinateFormat.DegMinSec
                ' Units are thousandths of a second, 3600000 per degree and 60000 per minute, so \
                ' 60000 Mod 60 gives the minute within the degree.
                Dim Units As Long = Math.Round(pDec * 3600000)
                strTemp = String.Format("{0}{1}°{2:00}'{3:00.000}""", Prefix, Units \ 3600000, Units \ 60000 Mod 60, (Units Mod 60000) / 1000)
            Case CoordinateFormat.KML
                strTemp = String.Format("{0:0.0000000000}", pDec * pSign)
        End Select

        System.Threading.Thread.CurrentThread.CurrentCulture = OldCulture

        Return strTemp
    End Function

    ''' <summary>
    ''' Parses Text into this converter and returns the signed decimal value, or Double.MinValue for
    ''' null, empty or invalid text or an out-of-range result. Parsing goes through the property
    ''' setters, so this object's fields change even when Double.MinValue is returned. Spaces are
    ''' removed first, so "47° 30' 15"" parses like "47°30'15"".
    ''' </summary>
    Public Function Parse(ByVal Text As String, ByVal Format As CoordinateFormat, ByVal Type As CoordinateType) As Double
        Dim Err As Boolean = False

        If IsNothing(Text) Then
            Return Double.MinValue
        End If

        Dim strDeg As String
        Dim strMin As String = ""
        Dim strSec As String
        Dim strTemp As String = Text.Replace(" ", "")
        Dim OldCulture As System.Globalization.CultureInfo

        If strTemp = "" Then
            Return Double.MinValue
        End If

        OldCulture = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture

        ' Deg and KML both accept a plain decimal number with an optional °. A blank mask sets
        ' nothing, so the value the converter already holds is checked and returned.
        If Format = CoordinateFormat.KML Or Format = CoordinateFormat.Deg Then
            strTemp = strTemp.Replace("°", "")

            If IsNumeric(strTemp) Then
                Try
                    Me.Dec = CDbl(strTemp)
                Catch ex As Exception
                    Err = True
                End Try
            ElseIf strTemp.Trim("."c) <> "" Then
                ' Text that is not a number is refused. A value left blank in the editor's mask
                ' (only its ".") is not, and neither are the blank parts below.
                Err = True
            End If
        Else
            ' The other formats need a °; text before it is the degrees, text after it the minutes
            ' and seconds.
            If strTemp.IndexOf("°") < 0 Then
                Err = True
            End If

            If Not Err Then
                ' Fok
                strDeg = strTemp.Substring(0, strTemp.IndexOf("°"))
                strMin = strTemp.Substring(strTemp.IndexOf("°") + 1)

                If IsNumeric(strDeg) Then
                    Try
                        Me.Deg = CType(strDeg, Integer)
                        ' "-0" is 0 to CType, so the sign of a value under one degree is taken
                        ' from the text.
                        If strDeg.StartsWith("-") Then pSign = -1
                    Catch ex As Exception
                        Err = True
                    End Try
                ElseIf strDeg <> "" Then
                    Err = True
                End If
            End If

            If Not Err Then

                ' Perc es masodperc
                If Format = CoordinateFormat.DegMinSec Then
                    ' In DegMinSec the seconds follow the apostrophe, any " is dropped, and they
                    ' must lie in [0, 60). They are set before the minutes, and the Min setter
                    ' below then rebuilds pGPSMin from them.
                    If strMin.IndexOf("'") < 0 Then
                        Err = True
                    End If
                    If Not Err Then
                        ' Masodperc
                        strSec = strMin.Substring(strMin.IndexOf("'") + 1)
                        strSec = strSec.Replace("""", "")

                        If IsNumeric(strSec) Then
                            Try
                                Me.Sec = CDbl(strSec)
                                Err = Me.Sec >= 60 Or Me.Sec < 0
                            Catch ex As Exception
                                Err = True
                            End Try
                        ElseIf strSec.Trim("."c) <> "" Then
                            Err = True
                        End If
                    End If
                End If

                ' Both minute formats need an apostrophe; the minutes are the text between ° and
                ' '.
                If Not Err Then
                    If strMin.IndexOf("'") < 0 Then
                        Err = True
                    End If
                End If

                ' Perc
                If Not Err Then
                    strMin = strMin.Substring(0, strMin.IndexOf("'"))

                    ' DegMin minutes may be decimal and go through GPSMin, which also replaces the
                    ' seconds; DegMinSec minutes are whole. In both cases the whole-minute part
                    ' must be in [0, 60), so 59.99 passes and 60 fails.
                    If IsNumeric(strMin) Then
                        Try
                            If Format = CoordinateFormat.DegMin Then
                                Me.GPSMin = CDbl(strMin)
                            Else
                                Me.Min = CType(strMin, Integer)
                            End If
                            Err = Me.Min >= 60 Or Me.Min < 0
                        Catch ex As Exception
                            Err = True
                        End Try
                    ElseIf strMin.Trim("."c) <> "" Then
                        Err = True
                    End If
                End If
            End If
        End If

        ' Range check on the absolute value: latitude up to 90 on either side; longitude up to
        ' 180, but +180 is refused while -180 is accepted. And binds tighter than Or, so the
        ' second test reads pSign = 1 And pDec = 180.
        If Not Err Then
            Select Case Type
                Case CoordinateType.Lat
                    Err = pDec > 90
                Case CoordinateType.Lon
                    Err = pDec > 180 Or pSign = 1 And pDec = 180
            End Select
        End If

        System.Threading.Thread.CurrentThread.CurrentCulture = OldCulture

        If Not Err Then
            Return Me.Dec
        End If

        Return Double.MinValue
    End Function

    ''' <summary>
    ''' Splits pDec into its parts, rounding the fraction to 10 decimal places before scaling; for
    ''' 47.5 the fraction 0.5 gives 30 minutes, pGPSMin 30 and 0 seconds.
    ''' </summary>
    Private Sub ConvertDecToDeg()
        Dim dblDelta As Double

        pDeg = Math.Truncate(pDec)
        dblDelta = Math.Abs(pDec) - Math.Abs(pDeg)

        dblDelta = Math.Round(dblDelta, 10)

        dblDelta = (dblDelta * 60)
        pMin = Math.Truncate(dblDelta)

        pGPSMin = dblDelta
        pSec = (dblDelta - pMin) * 60
    End Sub

    ''' <summary>
    ''' Rebuilds the absolute value from the parts and leaves the sign in pSign: 47°30'15" gives 47
    ''' + 0.5 + 0.0041666… = 47.5041666….
    ''' </summary>
    Private Sub ConvertDegToDec()
        pDec = pDeg + (pMin / 60) + (pSec / 3600)
    End Sub

End Class
