Option Explicit On

Imports System
Imports ePasModLib

Module modePs1000

    Public epsSerialNumStr As String 'Contains the serial number of the attached token.
    Public epsFriendlyName As String 'Contains the friendly name of the attached token.
    Public epsCapability As Integer 'Contains the capability flags of the attached token.
    Public epsCapabilityStr As String 'Contains a stringed represention of the capability flags of the attached token.
    Public epsMemSize As Integer 'Actual value contained on the token.
    Public epsAccessInfo As WAccessInfo 'Contains the permission settings for all attached devices.
    Public epsVersionInfo As WVersionInfo 'Contains version information about the driver and the application.
    Public epsSysInfo As WSysInfo 'Contains information about the current data and the pins.
    Public epsFileInfo As WFileInfo 'WAccess item file information
    Public epsDirInfo As WDirInfo 'WAccess item directory infomation

#Region "Constant String Length Definitions"
Public Const EPAS_APP_NAME_SIZE As Short = 32 ' Maximum number of characters in application name
Public Const EPAS_FRIENDLY_NAME_SIZE As Short = 32 ' Maximum number of characters in friendly name
#End Region

#Region "ePsKey200 Interface Constant Definitions"

''' <summary>
''' This zero is used below both as the first array index and as the fill byte.
''' </summary>
Public Const EPAS_NULL As Short = &H0

' ****************************************************************************
' *                  P R E D E F I N E D   V A L U E S
' ****************************************************************************
Public Const EPAS_API_VERSION As Short = &H200 ' Current WinPser version = .5

' ****************************************************************************
' *                  O P E N    F L A G     E N U M S
' ****************************************************************************
Public Const EPAS_OPEN_NEXT As Short = &H0
Public Const EPAS_OPEN_FIRST As Short = &H1
Public Const EPAS_OPEN_CURRENT As Short = &H2
Public Const EPAS_OPEN_SPECIFIC As Short = &H3

' Mask for open type V value
Public Const EPAS_OPEN_MASK As Short = &H7

' Specific open modifiers
Public Const EPAS_OPEN_BY_NAME As Short = &H100
Public Const EPAS_OPEN_BY_GUID As Short = &H200

' ****************************************************************************
' *                  C O N F I G U R A T I O N   I N D I C E S
' ****************************************************************************
Public Const EPAS_CONFIG_DES_KEY_SIZE As Short = &H1
Public Const EPAS_CONFIG_RSA_MOD_SIZE As Short = &H2

' ****************************************************************************
' *                    P R O P E R T Y   I N D I C E S
' ****************************************************************************
Public Const EPAS_PROP_CAPABILITIES As Short = &H0
Public Const EPAS_PROP_MEM_SIZE As Short = &H1
' Reserved &H2
Public Const EPAS_PROP_ACCESSINFO As Short = &H3
Public Const EPAS_PROP_APP_NAME As Short = &H4
Public Const EPAS_PROP_APP_GUID As Short = &H5
Public Const EPAS_PROP_VERSIONINFO As Short = &H6
Public Const EPAS_PROP_SERNUM As Short = &H7
Public Const EPAS_PROP_LED_ON As Short = &H8
Public Const EPAS_PROP_LED_OFF As Short = &H9
Public Const EPAS_PROP_CONFIGURATION As Short = &HA
Public Const EPAS_PROP_FRIENDLY_NAME As Short = &HB

' ****************************************************************************
' *                      D I R E C T O R Y   I D s
' ****************************************************************************
Public Const EPAS_ROOT_DIR As Short = &H0 ' Master root directory
Public Const EPAS_7816_ROOT_DIR As Short = &H3F00 ' Root directory Per ISO 7816
''' <summary>
''' The S suffix makes these literals Short. Without it, &amp;HF000 is an Integer (61440), which
''' does not fit a Short constant. As stored, &amp;HF000S is -4096, &amp;HFFFFS is -1 and
''' &amp;HFFFES is -2, so compare them as signed Short values.
''' </summary>
Public Const EPAS_AUTO_ID_BASE As Short = &HF000S ' Auto-ID base
Public Const EPAS_INDEX_FILE As Short = &HFFFFS ' Default Index File
Public Const EPAS_TOKEN_NAME_FILE As Short = &HFFFES ' Default Token Name File (not used yet)

' Values used with GUID based directories (GUID dirs all reside in an enumerated
' root directory.  To wit, coders must start with the MF, which is an enum)
Public Const EPAS_DIR_BY_ID As Short = &H100 ' Directory ID
Public Const EPAS_DIR_BY_LONG_ID As Short = &H200 ' Directory Long ID
Public Const EPAS_DIR_BY_NAME As Short = &H300 ' Directory friendly name
Public Const EPAS_DIR_BY_GUID As Short = &H400 ' Directory GUID
''' <summary>
''' AND with &amp;HF00 picks out the EPAS_DIR_BY_* reference kind (&amp;H100 to &amp;H400) from a
''' combined value.
''' </summary>
Public Const EPAS_DIR_BY_MASK As Short = &HF00 ' Mask for ID reference

' ****************************************************************************
' *                          F I L E   T Y P E S
' ****************************************************************************
Public Const EPAS_FILETYPE_UNUSED As Short = &H0
Public Const EPAS_FILETYPE_DIR As Short = &H1
Public Const EPAS_FILETYPE_DATA As Short = &H2
Public Const EPAS_FILETYPE_COUNTER As Short = &H3
Public Const EPAS_FILETYPE_KEY As Short = &H4
Public Const EPAS_FILETYPE_UNKNOWN As Short = &HFF

' ****************************************************************************
' *            A C C E S S   C O N T R O L   I N D I C E S
' ****************************************************************************
Public Const EPAS_ACCESS_ANYONE As Short = &H0
Public Const EPAS_ACCESS_USER As Short = &H1
Public Const EPAS_ACCESS_OFFICER As Short = &H2
Public Const EPAS_ACCESS_APP As Short = &H3
Public Const EPAS_ACCESS_NONE As Short = &H7

' ****************************************************************************
' *              A C C E S S   C O N T R O L   F L A G S
' ****************************************************************************
Public Const EPAS_ACCESS_READ As Short = &H1
Public Const EPAS_ACCESS_WRITE As Short = &H2
Public Const EPAS_ACCESS_CRYPT As Short = &H4  ' Encrypt / Decrypt / Sign

' ****************************************************************************
' *                     C A P A B I L I T I E S
' ****************************************************************************
Public Const EPAS_CAPS_MD5HMAC As Short = &H1

' ****************************************************************************
' *               D I R E C T O R Y   C H A N G E   F L A G S
' ****************************************************************************
Public Const EPAS_DIR_FROM_MF As Short = &H0
Public Const EPAS_DIR_FROM_CUR_DF As Short = &H10
Public Const EPAS_DIR_TO_PARENT As Short = &H20

' Change type flags
Public Const EPAS_FILE_READ As Short = EPAS_ACCESS_READ << 4
Public Const EPAS_FILE_WRITE As Short = EPAS_ACCESS_WRITE << 4
Public Const EPAS_FILE_CRYPT As Short = EPAS_ACCESS_CRYPT << 4

' ****************************************************************************
' *                  C R E A T E   F L A G S
' ****************************************************************************
Public Const EPAS_CREATE_AUTO_ID As Integer = CInt(EPAS_OPEN_BY_NAME) << 8 'ePsOpenByAutoID;

' ****************************************************************************
' *                  D E L E T E   F L A G S
' ****************************************************************************
' Delete Flag
Public Const EPAS_DELETE_RECURSIVE As Integer = CInt(EPAS_OPEN_BY_NAME) << 8 ' ePsDeleteRecursive

' ****************************************************************************
' *             P I N   V E R I F Y    T Y P E S
' ****************************************************************************
Public Const EPAS_VERIFY_USER_PIN As Short = &H0
Public Const EPAS_VERIFY_SO_PIN As Short = &H1
Public Const EPAS_VERIFY_APPKEY As Short = &H2
Public Const EPAS_VERIFY_NO_HASH As Short = &H1000
Public Const EPAS_VERIFY_HASH_UPIN As Short = &H2000

' ****************************************************************************
' *             P I N    C H A N G E    T Y P E S
' *    These values can be AND'd with flags to generate new change types
' ****************************************************************************
Public Const EPAS_CHANGE_USER_PIN As Short = &H0
Public Const EPAS_UNBLOCK_USER_PIN As Short = &H1
Public Const EPAS_CHANGE_SO_PIN As Short = &H2
Public Const EPAS_CHANGE_APP_KEY As Short = &H3
''' <summary>
''' Change types use only the low four bits. The &amp;H1000 and &amp;H2000 flags below can be
''' combined with them, and AND with this mask removes the flags again.
''' </summary>
Public Const EPAS_CHANGE_MASK As Short = &HF

' Flags
Public Const EPAS_CHANGE_NO_HASH As Short = &H1000  'KeyFlag_NoHash    (1<<12)
Public Const EPAS_CHANGE_HASH_UPIN As Short = &H2000 '/Current User pin must be hashed for this change request

    ' ****************************************************************************
' *             W R I T E   S C O P E   T Y P E S
' ****************************************************************************
Public Const EPAS_SCOPE_MF As Short = &H0
Public Const EPAS_SCOPE_DF As Short = &H1

' ****************************************************************************
' *             H A S H    T Y P E S
' ****************************************************************************
Public Const EPAS_HASH_MD5_XOR As Short = &H0
Public Const EPAS_HASH_MD5_HMAC As Short = &H1
Public Const EPAS_HASH_MD5_CHAP As Short = &H2
Public Const EPAS_HASH_DES_MAC As Short = &H10
Public Const EPAS_HASH_TYPE_MASK As Short = &HFF

' ****************************************************************************
' *             C R Y P T    T Y P E S
' ****************************************************************************
Public Const EPAS_CRYPT_DES As Short = &H0
Public Const EPAS_CRYPT_TYPE_MASK As Short = &HFF
Public Const EPAS_GENKEY_ENCRYPT As Short = &H100 ' Flag is set to encrypt
Public Const EPAS_GENKEY_CREATE As Short = &H200 ' Flag is set to create
Public Const EPAS_DES_ENCRYPT As Short = &H80 ' Encrypt using DES
Public Const EPAS_DES_DECRYPT As Short = &H40 ' Decrypt using DES

' ****************************************************************************
' *                            R E T U R N S
' ****************************************************************************
Public Const FT_SUCCESS As Short = 0
Public Const FT_CANNOT_OPEN_DRIVER As Short = 1
Public Const FT_INVALID_DRVR_VERSION As Short = 2
Public Const FT_INVALID_COMMAND As Short = 3
Public Const FT_ACCESS_DENIED As Short = 4
Public Const FT_ALREADY_ZERO As Short = 5
Public Const FT_UNIT_NOT_FOUND As Short = 6
Public Const FT_DEVICE_REMOVED As Short = 7
Public Const FT_COMMUNICATIONS_ERROR As Short = 8
Public Const FT_DIR_NOT_FOUND As Short = 9
Public Const FT_FILE_NOT_FOUND As Short = 10
Public Const FT_MEM_CORRUPT As Short = 11
Public Const FT_INTERNAL_HW_ERROR As Short = 12
Public Const FT_INVALID_RESP_SIZE As Short = 13
Public Const FT_PIN_EXPIRED As Short = 14
Public Const FT_ALREADY_EXISTS As Short = 15
Public Const FT_NOT_ENOUGH_MEMORY As Short = 16
Public Const FT_INVALID_PARAMETER As Short = 17
Public Const FT_INPUT_TOO_LONG As Short = 19
Public Const FT_INVALID_FILE_SELECTED As Short = 20
Public Const FT_DEVICE_IN_USE As Short = 21
Public Const FT_INVALID_API_VERSION As Short = 22
Public Const FT_TIME_OUT_ERROR As Short = 23
Public Const FT_ITEM_NOT_FOUND As Short = 24
Public Const FT_COMMAND_ABORTED As Short = 25
Public Const FT_INVALID_STATUS As Short = &HFF

#End Region

#Region "Routines"

    ''' <summary>
    ''' A bound of 7 gives eight elements, indices 0 to 7.
    ''' </summary>
    Public epsSerialNum(7) As Byte

'/-------------------------------------------------------------------
'//  StringToByteArray      04/13/2005
'//  Purpose : Create a byte array from an ASCII String
'//
'//  Inputs  : ByteArray   Byte array to be filled.
'//            Str_        String to be converted to byte array.
'//            lSize       Requested size.
'//
'//  Output  : ByteArray   Byte array containing converted string.
'//
'/-------------------------------------------------------------------
Public Sub StringToByteArray(ByRef ByteArray() As Byte, ByRef Str_ As String, ByRef lSize As Integer)
    Dim l As Integer
    Dim temp_string As String

    temp_string = Str_
    ' Copies one character per byte, then pads with zero bytes once the string runs out.
    ' Characters past lSize are dropped. ByteArray must hold at least lSize elements: "AB" with
    ' lSize 4 gives {65, 66, 0, 0}.
    For l = EPAS_NULL To lSize - 1
        If Len(temp_string) Then
            ByteArray(l) = Asc(temp_string)
            temp_string = Right(temp_string, Len(temp_string) - 1)
        Else
            ByteArray(l) = EPAS_NULL
        End If
    Next l
End Sub

'/-------------------------------------------------------------------
'//  ByteArrayToString      04/13/2005
'//  Purpose : Create a String from a byte array.
'//
'//  Inputs  : Str_        String to be converted to byte array.
'//            ByteArray   Byte array to be filled.
'//            lSize       Requested size.
'//
'//  Output  : Str_        String created from byte array.
'//
'/-------------------------------------------------------------------
Public Sub ByteArrayToString(ByRef Str_ As String, ByRef ByteArray() As Byte, ByRef lSize As Integer)
    Dim l As Integer

    ' Clears the output first, unlike HexToString, which appends.
    Str_ = ""
    For l = EPAS_NULL To lSize - 1
        ' Zero bytes are skipped rather than ending the string, so {&H41, 0, &H42} gives "AB".
        If ByteArray(l) Then
            Str_ = Str_ & Chr(ByteArray(l))
        End If
    Next l
End Sub

'/-------------------------------------------------------------------
'//  HexToString      04/13/2005
'//  Purpose : Create a String from a binary array.
'//
'//  Inputs  : ByteArray   Byte array to be filled.
'//            Str_        String to be converted to byte array.
'//            lSize       Requested size.
'//
'//  Output  : Str_        String created from binary array.
'//
'/-------------------------------------------------------------------
Public Sub HexToString(ByRef ByteArray() As Byte, ByRef Str_ As String, ByRef lSize As Integer)
    ' Output is appended to whatever Str_ already holds. Pass an empty string to get only
    ' the hex digits.
    Dim l As Integer
    Dim j As Byte

    ' Walks from the last element down, so the last byte is printed first: {&H34, &H12} with lSize
    ' 2 gives "1234". Each byte always gives two upper case digits, keeping leading zeros.
    For l = lSize - 1 To EPAS_NULL Step -1
        'for each nibble
        j = ByteArray(l) \ &H10
        If j > 9 Then
            Str_ = Str_ & Chr(j + Asc("A") - 10)
        Else
            Str_ = Str_ & Chr(j + Asc("0"))
        End If

        j = ByteArray(l) Mod &H10
        If j > 9 Then
            Str_ = Str_ & Chr(j + Asc("A") - 10)
        Else
            Str_ = Str_ & Chr(j + Asc("0"))
        End If
    Next l
End Sub

'/-------------------------------------------------------------------
'//  StringToHex      04/13/2005
'//  Purpose : Create a Binary array from a Hex string.
'//
'//  Inputs  : Str_        String to be converted to byte array.
'//            ByteArray   Byte array to be filled.
'//            lSize       Requested size.
'//
'//  Output  : ByteArray   Byte array containing binary value.
'//
'/-------------------------------------------------------------------
Public Sub StringToHex(ByRef ByteArray() As Byte, ByRef Str_ As String, ByRef lSize As Integer)
    Dim l As Integer
    Dim j As Byte
    Dim temp_string As String

    ' Clearing first leaves zeros in every byte the string is too short to reach.
    For l = EPAS_NULL To lSize - 1
        ByteArray(l) = EPAS_NULL
    Next l

    ' The prefix check runs before UCase, so only an upper case "&H" is stripped.
    If Left(Str_, 2) = "&H" Then
        temp_string = UCase(Right(Str_, Len(Str_) - 2))
    Else
        temp_string = UCase(Str_)
    End If

    ' Digits are read left to right, so the first two go into ByteArray(0): "1234" with lSize 2
    ' gives {&H12, &H34}. Digits beyond 2 * lSize are ignored.
    For l = EPAS_NULL To lSize - 1
        If Len(temp_string) = 0 Then Exit For

        j = Asc(temp_string)

        ' 65 to 70 is "A" to "F" and 48 to 57 is "0" to "9". Lower case input has already passed
        ' through UCase. Any other character adds nothing but still uses up a digit position, so
        ' it counts as 0.
        If j > 64 And j < 71 Then
            ByteArray(l) = j - 65 + 10
        ElseIf j > 47 And j < 58 Then
            ByteArray(l) = j - 48
        End If

        ' Moves the first digit into the high nibble. The nibble is at most 15, so the result
        ' stays below 256. With an odd digit count the last digit ends up high: "ABC" gives {&HAB,
        ' &HC0}.
        ByteArray(l) = ByteArray(l) * &H10
        temp_string = Right(temp_string, Len(temp_string) - 1)
        If Len(temp_string) = 0 Then Exit For

        j = Asc(temp_string)

        If j > 64 And j < 71 Then
            ByteArray(l) = j - 65 + 10 + ByteArray(l)
        ElseIf j > 47 And j < 58 Then
            ByteArray(l) = j - 48 + ByteArray(l)
        End If

        temp_string = Right(temp_string, Len(temp_string) - 1)
        If Len(temp_string) = 0 Then Exit For
    Next l
End Sub

'/-------------------------------------------------------------------
'//  ByteArrayToLong      04/13/2005
'//  Purpose : Create a Long from an array of bytes.
'//
'//  Inputs  : ByteArray   Byte array containing binary value.
'//  Output  : LRet        Long integer created from byte array.
'//
'/-------------------------------------------------------------------
Public Sub ByteArrayToLong(ByRef lRet As Integer, ByRef ByteArray() As Byte)
    Dim TempStr As String
    Dim TempStr2 As String

    TempStr = "&H"

    ' Bytes are read from index 3 down to 0, so ByteArray(0) is the least significant: {&H78,
    ' &H56, &H34, &H12} becomes "&H12345678". The array needs at least four elements.
    TempStr2 = Hex(ByteArray(3))
    ' Hex drops leading zeros, so each byte is padded to two digits. Without this, {&H05, &H01, 0,
    ' 0} would become "&H0015" instead of "&H00000105".
    If Len(TempStr2) < 2 Then TempStr = TempStr & "0"
    TempStr = TempStr & TempStr2

    TempStr2 = Hex(ByteArray(2))
    If Len(TempStr2) < 2 Then TempStr = TempStr & "0"
    TempStr = TempStr & TempStr2

    TempStr2 = Hex(ByteArray(1))
    If Len(TempStr2) < 2 Then TempStr = TempStr & "0"
    TempStr = TempStr & TempStr2

    TempStr2 = Hex(ByteArray(0))
    If Len(TempStr2) < 2 Then TempStr = TempStr & "0"
    TempStr = TempStr & TempStr2

    lRet = Val(TempStr)
End Sub

'/-------------------------------------------------------------------
'//  LongToByteArray      04/13/2005
'//  Purpose : Create an array of bytes from a Long.
'//
'//  Inputs  : l           Long integer to be inserted in byte array.
'//
'//  Output  : ByteArray   Byte array containing long value.
'//
'/-------------------------------------------------------------------
Public Sub LongToByteArray(ByRef ByteArray() As Byte, ByRef l As Integer)
    ' clear data
    ByteArray(0) = EPAS_NULL
    ByteArray(1) = EPAS_NULL
    ByteArray(2) = EPAS_NULL
    ByteArray(3) = EPAS_NULL

    ' add data
    Dim TempStr As String
    Dim HexPart As String

    ' Hex writes no leading zeros, and a negative value comes out in its 8 digit two's complement
    ' form (-1 gives "FFFFFFFF"). Bytes past the last digit are not written below, so the clearing
    ' above keeps them zero.
    TempStr = Hex(l)

    ' Digits are taken two at a time from the right, so ByteArray(0) gets the least significant
    ' byte: &H1234 gives {&H34, &H12, 0, 0}. With an odd digit count the last byte gets a single
    ' digit: &H123 gives {&H23, &H01, 0, 0}.
    HexPart = Right(TempStr, 2)
    ByteArray(0) = Val("&H" + HexPart)

    If Len(TempStr) > 2 Then
        TempStr = Left(TempStr, Len(TempStr) - 2)
        HexPart = Right(TempStr, 2)
        ByteArray(1) = Val("&H" + HexPart)
    End If

    If Len(TempStr) > 2 Then
        TempStr = Left(TempStr, Len(TempStr) - 2)
        HexPart = Right(TempStr, 2)
        ByteArray(2) = Val("&H" + HexPart)
    End If

    If Len(TempStr) > 2 Then
        TempStr = Left(TempStr, Len(TempStr) - 2)
        HexPart = Right(TempStr, 2)
        ByteArray(3) = Val("&H" + HexPart)
    End If


End Sub

'/-------------------------------------------------------------------
'//  VersionToString      04/13/2005
'//  Purpose : Set Info String from Version long.
'//
'//  Inputs  : Version     Long integer containing version.
'//
'//  Output  : Info        String containing version information.
'//
'/-------------------------------------------------------------------
Public Sub VersionToString(ByRef Version As Integer, ByRef Info As String)
    Dim Build As Short
    Dim Minor As Byte
    Dim Major As Byte

    ' clear data
    Minor = EPAS_NULL
    Major = EPAS_NULL

    ' add data
    Dim TempStr As String
    Dim HexPart As String

    ' Hex(Version) is cut from the right: the low four digits give Build, and the next digits give
    ' Minor and then Major. Each part is printed in decimal. &H01020003 has Hex "1020003", so Info
    ' is "1.2.3".
    TempStr = Hex(Version)

    HexPart = Right(TempStr, 4)
    Build = Val("&H" + HexPart)

    If Len(TempStr) > 4 Then
        TempStr = Left(TempStr, Len(TempStr) - 4)
        HexPart = Right(TempStr, 2)
        Minor = Val("&H" + HexPart)
    End If

    If Len(TempStr) > 2 Then
        TempStr = Left(TempStr, Len(TempStr) - 2)
        HexPart = Right(TempStr, 2)
        Major = Val("&H" + HexPart)
    End If

    Info = Major & "." & Minor & "." & Build
End Sub

#End Region   'Routines
End Module
