' Windows Forms demo that drives a hardware token through the ePass control and writes every step
' into a rich text box. Form load fills the application GUID and name, prints library and driver
' versions and creates a context; the device button opens the first device, prints its properties
' and enables the other two buttons. The file demo creates a directory and a data file, writes,
' closes, reopens, reads back and deletes; the crypto demo stores two HMAC key files and compares
' the token's MD5-HMAC against a software one. Every device call runs under On Error Resume Next
' and is followed immediately by CheckOP, which reads Err, prints the outcome in colour and clears
' it.
#Disable Warning IDE0079 ' Remove unnecessary suppression
#Disable Warning IDE1006 ' Naming Styles
Option Strict Off
Option Explicit On
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	'********************************
	'**** Global Define Section ****
	'********************************
	
	'*** Global context handle variable ***
	Dim epsGUID(15) As Byte
	''' <summary>
	''' Filled from epsStrAppName during form load; together with the 16-byte GUID set there, these
	''' identify the application when CreateDemoDir creates a directory.
	''' </summary>
	Dim epsAppName(31) As Byte
	Dim epsStrAppName As String
	
	'**********************************************
	' Create a directory to select for demonstration
	'**********************************************
	Private Function CreateDemoDir(ByVal DirID As Integer)
		' CreateDir failures do not throw; they leave Err set, so CheckOP can report them, and its
		' True/False becomes this function's result, which callers use to abort a demo before any
		' file work.
		On Error Resume Next
		'*** Store the ID of the demo directory ***
		epsDirInfo.lID = DirID
		' The caller's ID travels through the shared epsDirInfo record, and the name and GUID come
		' from form load, so Load must have run before this is called.
		ePass.CreateDir(0, epsStrAppName, epsGUID, epsDirInfo)
		CreateDemoDir = CheckOP("Create a directory for demo")
	End Function
	'************************************************
	' Remove the demonstration directory
	'************************************************
	Private Function RemoveDemoDir(ByVal DirID As Integer)
		' Errors are swallowed so cleanup continues even when a step fails; each step's outcome is
		' left in Err.
		On Error Resume Next
		'*** Change to root directory first (otherwise the following
		'*** delete operation will fail, since the demo-dir is the
		'*** current directory)
		ePass.ChangeDir(EPAS_DIR_TO_PARENT, EPAS_ROOT_DIR, "")
		' The directory is deleted by the same numeric ID it was created with, so callers must
		' pass the value they gave CreateDemoDir (0x200 for the crypto demo, 0x400 for the file
		' demo).
		ePass.DeleteDir(EPAS_DIR_BY_LONG_ID, DirID, "")
		' The outcome is only printed; every caller exits right after this anyway.
		CheckOP("Remove the demo-directory")
	End Function
	'**********************************************************
	' Print information into information display window
	'**********************************************************
	Private Sub ShowInfo(ByRef txtColor As Integer, ByRef Info As String)
		'*** Move to end of the current text ***
		txtInfo.SelectionStart = Len(txtInfo.Text)
		'*** Change to specific color ***
		txtInfo.SelectionColor = System.Drawing.ColorTranslator.FromOle(txtColor)
		'*** Insert new text ***
		txtInfo.SelectedText = Info & vbCrLf
	End Sub
	'**********************************************************
	' Print operation result information
	'**********************************************************
	Private Sub ShowResult(ByRef Info As String)
		' ShowInfo takes an OLE colour integer, so the Color is converted with ToOle here and back
		' with FromOle inside ShowInfo.
		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue), "  => " & Info)
	End Sub
	'**********************************************************
	' Print hint for operation
	'**********************************************************
	Private Sub ShowHint(ByRef Info As String)
		' Hints are black with a "* " prefix, results blue with "  => ", so a step's outcome and
		' its details stay distinguishable in the window.
		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black), "* " & Info)
	End Sub
	'****************************************************
	' Print byte array content
	'****************************************************
	Private Sub ShowByteArray(ByRef Data() As Byte, ByRef lSize As Integer)
		' Prints up to 8 bytes per line as hex followed by the same bytes as characters, all as
		' one red block.
		Dim lLineSize As Integer ' Data size in one line
		Dim aTempStr As String   ' string
		Dim bTempChar As String  ' character
		Dim i As Integer, j As Integer
		
		' Zero or negative sizes print nothing. lSize is ByRef and is counted down to zero below,
		' so a variable passed in ends at zero; the callers pass the literal 16.
		If lSize <= 0 Then Exit Sub
		aTempStr = " >>>> "
		i = 0
		'*** For each line ***
		Do While lSize > 0
			'*** Display totally 8 bytes in one line ***
			If lSize > 8 Then
				' A full line holds 8 bytes; the remainder goes on the last line, e.g. 20 bytes
				' give lines of 8, 8 and 4.
				lLineSize = 8
			Else
				lLineSize = lSize
			End If
			'*** For each byte in this line ***
			For j = 0 To lLineSize - 1
				' Hex adds no leading zero, so bytes under 16 get one to keep every column two
				' digits wide, e.g. 10 becomes "0A ".
				bTempChar = Hex((Data(j + i))) & " "
				If Data(j + i) < 16 Then
					bTempChar = "0" & bTempChar
				End If
				aTempStr = aTempStr & bTempChar
			Next 
			'*** For incomplete line ***
			For j = j To 7
				' After the previous loop ends, j equals lLineSize, so this loop adds three spaces
				' per missing byte: a 4-byte line gets 12, a full line none, which keeps the
				' bracketed text aligned.
				aTempStr = aTempStr & "   "
			Next 
			'*** Print data in character format ***
			aTempStr = aTempStr & "   ["
			For j = 0 To lLineSize - 1
				' Bytes below 32 or above 127 are shown as a dot so control and high bytes cannot
				' disturb the display.
				If Data(j + i) < 32 Or Data(j + i) > 127 Then
					bTempChar = "."
				Else
					bTempChar = Chr(Data(j + i))
				End If
				aTempStr = aTempStr & bTempChar
			Next 
			'*** For incomplete line ***
			For j = j To 7
				aTempStr = aTempStr & " "
			Next 
			aTempStr = aTempStr & "]"

			' i is the running offset into Data, so the next line starts right after the bytes
			' just printed.
			i = i + lLineSize
			lSize = lSize - lLineSize
			' A line break and a fresh prefix are added only between lines, so the dump has no
			' trailing empty line.
			If lSize > 0 Then
				aTempStr = aTempStr & vbCrLf
				aTempStr = aTempStr & " >>>> "
			End If
		Loop 
		
		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red), aTempStr)
	End Sub
	''' <summary>
	''' Keeps only the low byte of Err.Number by parsing the last two hex digits of its text, e.g. a
	''' number whose hex form ends in "1F" gives 31. With no error Hex gives "0", so the result is
	''' 0, which GetDeviceInfo treats as success.
	''' </summary>
	Private Function ConvertErrorCode()
		Dim bCode As Byte, sHex As String, sTmp As String

		sHex = Hex(Err.Number)
		sTmp = Strings.Right(sHex, 2)
		' Val reads the "&H" prefix as hexadecimal, and two hex digits always fit a Byte.
		bCode = Val("&H" & sTmp)
		
		ConvertErrorCode = bCode
	End Function
    '********************************
    '*** Show error and exit
    '*** Only For Demo
    '********************************
    Private Sub ShowError(ByRef Info As String)
        Dim ErrCode As Byte
        ' The caller's message is printed first; the low error byte is then matched against the
        ' FT_ codes to print a second, descriptive line.
        ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red), "* " & Info)
        ErrCode = ConvertErrorCode()
        If ErrCode = FT_CANNOT_OPEN_DRIVER Then
            Info = "Can't open the driver."
        ElseIf ErrCode = FT_INVALID_DRVR_VERSION Then
            Info = "Driver version not supported."
        ElseIf ErrCode = FT_INVALID_COMMAND Then
            Info = "Invalid command sent to API."
        ElseIf ErrCode = FT_ACCESS_DENIED Then
            Info = "Access denied."
        ElseIf ErrCode = FT_ALREADY_ZERO Then
            Info = "Counter already zero."
        ElseIf ErrCode = FT_UNIT_NOT_FOUND Then
            Info = "Device not found."
        ElseIf ErrCode = FT_DEVICE_REMOVED Then
            Info = "Device removed."
        ElseIf ErrCode = FT_COMMUNICATIONS_ERROR Then
            Info = "Device communication error."
        ElseIf ErrCode = FT_DIR_NOT_FOUND Then
            Info = "Directory does not exist."
        ElseIf ErrCode = FT_FILE_NOT_FOUND Then
            Info = "File not found."
        ElseIf ErrCode = FT_MEM_CORRUPT Then
            Info = "Device memory is corrupted."
        ElseIf ErrCode = FT_INTERNAL_HW_ERROR Then
            Info = "Internal hardware error."
        ElseIf ErrCode = FT_INVALID_RESP_SIZE Then
            Info = "Invalid response received from the device."
        ElseIf ErrCode = FT_PIN_EXPIRED Then
            Info = "PIN retry attempts has expired."
        ElseIf ErrCode = FT_ALREADY_EXISTS Then
            Info = "Directory or file already exist."
        ElseIf ErrCode = FT_NOT_ENOUGH_MEMORY Then
            Info = "Not enough memory to perform the operation."
        ElseIf ErrCode = FT_INVALID_PARAMETER Then
            Info = "Invalid parameter sent to API."
        ElseIf ErrCode = FT_INPUT_TOO_LONG Then
            Info = "Input data is too long."
        ElseIf ErrCode = FT_INVALID_FILE_SELECTED Then
            Info = "Invalid file selected or operation."
        ElseIf ErrCode = FT_DEVICE_IN_USE Then
            Info = "The device is currently in use."
        ElseIf ErrCode = FT_INVALID_API_VERSION Then
            Info = "The version of this library is not supported."
        ElseIf ErrCode = FT_TIME_OUT_ERROR Then
            Info = "Communication time-out."
        ElseIf ErrCode = FT_ITEM_NOT_FOUND Then
            Info = "Item not found."
        ElseIf ErrCode = FT_COMMAND_ABORTED Then
            Info = "Communication error, command aborted."
        ElseIf ErrCode = FT_INVALID_STATUS Then
            Info = "Invalid status."
        Else
            ' Any low byte not in the list above ends here.
            Info = "An unknown error occurred."
        End If

        ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red), "  => " & Info)
    End Sub
    '********************************
    '*** Acccess Right code change to string
    '********************************
    Private Function AccessToString(ByRef AccessCode As Byte)
        ' Maps an access constant to the label shown in the device report: anyone, PIN holder,
        ' master, or nobody.
        If AccessCode = EPAS_ACCESS_ANYONE Then
            AccessToString = "ALWAYS"
        ElseIf AccessCode = EPAS_ACCESS_USER Then
            AccessToString = "PIN"
        ElseIf AccessCode = EPAS_ACCESS_OFFICER Then
            AccessToString = "MASTER"
        ElseIf AccessCode = EPAS_ACCESS_NONE Then
            AccessToString = "NONE"
        End If
    End Function
    '********************************
    '*** Capabilities Flag change to string
    '********************************
    Private Function CapabilitiesToString(ByRef CapCode As Integer)
        Dim TempStr As String = ""
        ' Only the MD5-HMAC bit is tested; with it clear, the text is "N/A".
        If (CapCode And EPAS_CAPS_MD5HMAC) = EPAS_CAPS_MD5HMAC Then
            TempStr = TempStr & "MD5-HMAC "
        End If

        If TempStr = "" Then
            TempStr = "N/A"
        End If
        CapabilitiesToString = TempStr
    End Function

    '********************************
    '*** get the device information
    '********************************
    Private Function GetDeviceInfo()
        ' Each query below is followed by CheckOP; the function returns False at the first failure
        ' and True only after every query has succeeded and been printed.
        On Error Resume Next
        Dim sTempStr As String
        Dim strDisplay As String
        Dim bRevCode As Integer
        Dim lTmp As Integer
        Dim tmpStr As String

        ' The serial number goes into epsSerialNumStr, not a local, so it is still available after
        ' this function returns.
        epsSerialNumStr = ePass.GetProperty(EPAS_PROP_SERNUM, " ", 128)
        If False = CheckOP("Get the serial number") Then
            GetDeviceInfo = False
            Exit Function
        End If
        strDisplay = "Serial Number ........... : 0x" & epsSerialNumStr
        Call ShowResult(strDisplay)

        tmpStr = ePass.GetProperty(EPAS_PROP_FRIENDLY_NAME, " ", 128)
        ' The token name is judged by the low error byte instead of CheckOP: 0 means it was read
        ' and FT_ITEM_NOT_FOUND means the token has none; both count as success, and any other
        ' code ends the function.
        bRevCode = ConvertErrorCode()
        If (bRevCode = 0) Or (bRevCode = FT_ITEM_NOT_FOUND) Then
            ' Err still holds the FT_ITEM_NOT_FOUND failure; clearing it keeps the next CheckOP from
            ' reporting it against the version query.
            Err.Clear()
            ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black), "* Get token name successful.")

            strDisplay = "Token name .............. : "
            If bRevCode = 0 Then
                strDisplay = strDisplay & tmpStr
            Else
                strDisplay = strDisplay & "{Not defined.}"
            End If
            Call ShowResult(strDisplay)
        Else
            ' Reached only for other errors; CheckOP prints the failure and clears Err.
            CheckOP("Get the token name")
            GetDeviceInfo = False
            Exit Function
        End If

        ePass.GetVersionInfo(epsVersionInfo)
        If False = CheckOP("Get the version information") Then
            GetDeviceInfo = False
            Exit Function
        End If
        ' strDisplay is reset before VersionToString fills it with the driver version text.
        strDisplay = ""
        lTmp = epsVersionInfo.lDriverVersion
        VersionToString(lTmp, strDisplay)
        Call ShowResult("Driver API version ...... : " & strDisplay)

        ' Str puts a leading space before non-negative numbers, so Trim is needed, e.g. major 2
        ' and minor 10 give "2.10".
        strDisplay = Trim(Str(epsVersionInfo.ucFwVerMajor)) & "." & Trim(Str(epsVersionInfo.ucFwVerMinor))
        strDisplay = "Firmware Version ........ : " & strDisplay
        Call ShowResult(strDisplay)

        strDisplay = "Product code ............ : 0x"
        ' Hex prints no leading zero, so a product code below 16 shows as one digit.
        strDisplay = strDisplay & Hex(epsVersionInfo.ucProductCode)
        Call ShowResult(strDisplay)

        sTempStr = ePass.GetProperty(EPAS_PROP_MEM_SIZE, " ", 128)
        If False = CheckOP("Get the size of memory") Then
            GetDeviceInfo = False
            Exit Function
        End If
        Call ShowResult("Memory size ............. : " & sTempStr & " bytes.")

        ePass.GetSysInfo(epsSysInfo)
        If False = CheckOP("Get system information") Then
            GetDeviceInfo = False
            Exit Function
        End If
        ' Here Str's leading space is kept and serves as the gap after the colon.
        Call ShowResult("Flags ................... :" & Str(epsSysInfo.lFlags))
        Call ShowResult("Free space .............. :" & Str(epsSysInfo.lFreeSpace) & " bytes")
        Call ShowResult("File system type ........ :" & Str(epsSysInfo.ucFileSysType))
        Call ShowResult("Max directory levels .... :" & Str(epsSysInfo.ucMaxDirLevels))

        ePass.GetAccessInfo(3, epsAccessInfo)
        If False = CheckOP("Get access information") Then
            GetDeviceInfo = False
            Exit Function
        End If
        Call ShowResult("Max PIN retries ......... :" & Str(epsAccessInfo.ucMaxPinRetries))
        Call ShowResult("Current PIN retries ..... :" & Str(epsAccessInfo.ucCurPinCounter))
        Call ShowResult("Create access ........... : " & AccessToString(epsAccessInfo.ucCreateAccess))
        ' Uses AccessToString to turn the create and delete access codes into readable labels.
        Call ShowResult("Delete access ........... : " & AccessToString(epsAccessInfo.ucDeleteAccess))

        epsCapabilityStr = ePass.GetProperty(EPAS_PROP_CAPABILITIES, " ", 128)
        If False = CheckOP("Get capabilities") Then
            GetDeviceInfo = False
            Exit Function
        End If

        Call ShowResult("Capabilities ............ : " & epsCapabilityStr)

        GetDeviceInfo = True
    End Function
    '********************************************
    ' Check operation result
    '********************************************
    Private Function CheckOP(ByRef Info As String)
        ' Reads the Err left by whichever call ran just before under On Error Resume Next, so it
        ' must follow that call directly. Info is ByRef and gets " failed." or " successful."
        ' appended, so a variable passed in is changed.
        If Err.Number <> 0 Then
            Info = Info & " failed."
            ' The extra parentheses pass a copy, so ShowError overwriting its ByRef Info with the
            ' error text leaves this Info untouched.
            Call ShowError((Info))
            ' Clearing Err lets the next CheckOP judge only its own call; without it one failure
            ' would be reported again by every later check.
            Err.Clear()
            CheckOP = False
        Else
            Info = Info & " successful."
            Call ShowHint(Info)
            CheckOP = True
        End If
    End Function
	'************************************
	'*** Button Click Function
	'************************************
	Private Sub btnClearInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnClearInfo.Click
		'*** Remove the content in information display window
		txtInfo.SelectionStart = 0
		' Selecting all text and replacing it with an empty string empties the window.
		txtInfo.SelectionLength = Len(txtInfo.Text)
		txtInfo.SelectedText = ""
	End Sub
	'************************************
	'*** Button Click Function
	'************************************
	Private Sub btnCryptoDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCryptoDemo.Click
		' Every device and hash call below is checked with CheckOP; after directory 0x200 exists,
		' each failure removes it before leaving.
		On Error Resume Next
		Dim bTestString(15) As Byte
		Dim sFirstKey As String
		Dim sSecondKey As String
		Dim sHashSW As String
		Dim sHashEPass As String
		Dim FirstKeyFile(15) As Byte
		Dim SecondKeyFile(15) As Byte
		Dim bInputData(19) As Byte
		Dim bReadBuff(15) As Byte
		Dim strTestData As String
		' The same key string goes into both software HMAC calls; the token receives only the two
		' derived key strings.
		Dim keys As String = "YOUR_HMAC_KEY"
		Dim dwWriteReadLen As Integer
		Dim TestResult As Boolean
		Dim i As Integer

		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "")
		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "===================================================")
		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "Domonstraction for cryptographic operation function")
		ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "===================================================")


		' If the directory cannot be created there is nothing to clean up, so the handler just
		' exits.
		If False = CreateDemoDir(&H200) Then
			Exit Sub
		End If
		' select the directory
		CheckOP("CreateDemoDir")
		'** Compute HMAC by software **
		Call HASH.MD5HMAC("", keys, sFirstKey, sSecondKey, sHashSW)
		'*** Store the first and second key file ***

		If False = CheckOP("Hash MD5_HMAC by software") Then
			RemoveDemoDir(&H200)
			Exit Sub
		End If
		' Each key string becomes 16 bytes, the size of the key files created below.
		StringToHex(FirstKeyFile, sFirstKey, 16)
		StringToHex(SecondKeyFile, sSecondKey, 16)

		Call ShowResult("First key file")
		ShowByteArray(FirstKeyFile, 16)
		Call ShowResult("Second key file")
		Call ShowByteArray(SecondKeyFile, 16)

		'*** Create and Write to the first key file ***
		epsFileInfo.lID = &H1234
		' Key file 0x1234 is 16 bytes; read access NONE keeps its content from being read back,
		' while write and crypt access for anyone allow filling it now and using it for HMAC
		' later.
		epsFileInfo.lFileSize = 16
		epsFileInfo.ucFileType = EPAS_FILETYPE_KEY
		epsFileInfo.ucReadAccess = EPAS_ACCESS_NONE
		epsFileInfo.ucWriteAccess = EPAS_ACCESS_ANYONE
		epsFileInfo.ucCryptAccess = EPAS_ACCESS_ANYONE
		'*** Save operation result ***

		ePass.CreateFile(&H0, epsFileInfo)
		If False = CheckOP("Create first key file") Then
			RemoveDemoDir(&H200)
			Exit Sub
		End If

		'*** Save the first key ***
		ePass.Write(&H0, &H0, FirstKeyFile, 16, dwWriteReadLen)
		If False = CheckOP("Save to first key file") Then
			RemoveDemoDir(&H200)
			Exit Sub
		End If

		'*** Create and Write to the second key file ***
		epsFileInfo.lID = &H2345
		' Key file 0x2345 uses the same settings; both IDs are passed to the token's MD5HMAC
		' below.
		epsFileInfo.lFileSize = 16
		'*** Save operation result ***
		epsFileInfo.ucFileType = EPAS_FILETYPE_KEY
		epsFileInfo.ucReadAccess = EPAS_ACCESS_NONE
		epsFileInfo.ucWriteAccess = EPAS_ACCESS_ANYONE
		epsFileInfo.ucCryptAccess = EPAS_ACCESS_ANYONE
		ePass.CreateFile(&H0, epsFileInfo)
		If False = CheckOP("Create second key file") Then
			RemoveDemoDir(&H200)
			Exit Sub
		End If

		'*** Save the second key ***
		ePass.Write(&H0, &H0, SecondKeyFile, 16, dwWriteReadLen)
		If False = CheckOP("Save to second key file") Then
			RemoveDemoDir(&H200)
			Exit Sub
		End If

		'*** do HMAC computation by ePass and software ***
		Randomize()
		' Builds 20 random characters so each run tests different input.
		strTestData = ""
		For i = 0 To 19
			' Rnd is in [0,1), so the expression lies from 32 up to under 127, and its conversion
			' to Chr's integer code rounds it into 32..127.
			strTestData = strTestData & Chr((126 - 31) * Rnd() + 32)
		Next i
		StringToByteArray(bInputData, strTestData, Len(strTestData))

		' Same data and same key as the token will use, so a correct token result must match this
		' one.
		Call HASH.MD5HMAC(strTestData, keys, sFirstKey, sSecondKey, sHashSW)

		' MD5 output is 16 bytes, so only 16 bytes are converted for comparison.
		StringToHex(bTestString, sHashSW, 16)

		' get the HMAC and convert the input string to the byte array

		Call ShowHint("MD5_HMAC compute by software successful.")
		Call ShowByteArray(bTestString, 16)

        ' The token computes the HMAC from the two stored key files, given by their IDs, over the
        ' same test string.
        ePass.MD5HMAC(&H1234, &H2345, (strTestData), Len(strTestData), sHashEPass) ' get the HMAC
        If False = CheckOP("MD5_HMAC compute by ePass") Then
            RemoveDemoDir(&H200)
            Exit Sub
        End If

		' Converted the same way as the software result so the two arrays compare byte for byte.
		StringToHex(bReadBuff, sHashEPass, 16)
		Call ShowByteArray(bReadBuff, 16)
		' compare the content of two arrays

		TestResult = True
		' Stops at the first differing byte; only 16 equal bytes give "Verify passed."
		For i = 0 To 15
			If bReadBuff(i) <> bTestString(i) Then
				TestResult = False
				Exit For
			End If
		Next i

		' reporting the result
		If TestResult = True Then
			Call ShowResult("Verify passed.")
		Else
			Call ShowResult("Verify failed.")
		End If
		'*** Remove the demo-directory ***
		RemoveDemoDir(&H200)
        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "======= End of Cryptographic Demonstration ========")
    End Sub
    '************************************
    '*** Button Click Function
    '************************************
    Private Sub btnDeviceDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDeviceDemo.Click
        On Error Resume Next
        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "")
        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "=============================================")
        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "Domonstraction for device management function")
        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "=============================================")

        ' Opens the first device found; on failure the other demo buttons are left as they are.
        ePass.OpenDevice(EPAS_OPEN_FIRST, VariantType.Empty)
        If False = CheckOP("Open first device") Then
            Exit Sub
        End If

        '*** Can enable the buttons for demonstration now ***
        btnFileDemo.Enabled = True
        ' The file and crypto demos are enabled only once a device has been opened, since both
        ' issue device operations.
        btnCryptoDemo.Enabled = True

        ' Property queries run only after the device is open; a failed query skips the closing
        ' banner.
        If False = GetDeviceInfo() Then
            Exit Sub
        End If
        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "======== End of Device Demonstration ========")
    End Sub
    '************************************
    '*** Button Click Function
    '************************************
    Private Sub btnFileDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFileDemo.Click
        On Error Resume Next
        Dim strDemoData As String
        Dim bDemoData(31) As Byte
        Dim dwReadBytes As Integer
        Dim dwWriteReadLen As Integer

        ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "")
        ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "========================================================")
        ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "Domonstraction for directory and file operation function")
        ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "========================================================")

        ' Directory 0x400 is distinct from the crypto demo's 0x200.
        If False = CreateDemoDir(&H400) Then
            Exit Sub
        End If

        epsFileInfo.lID = &H32F5
        ' File 0x32F5 is 32 bytes, matching the 32-byte bDemoData buffer (indices 0 to 31); the
        ' same ID is used for reopening and deleting below.
        epsFileInfo.lFileSize = 32
        epsFileInfo.lFlags = &H0
        epsFileInfo.ucFileType = EPAS_FILETYPE_DATA
        epsFileInfo.ucReadAccess = EPAS_ACCESS_ANYONE
        epsFileInfo.ucWriteAccess = EPAS_ACCESS_ANYONE
        epsFileInfo.ucCryptAccess = EPAS_ACCESS_ANYONE

        ePass.CreateFile(&H0, epsFileInfo)
        If False = CheckOP("Create a file for demo") Then
            RemoveDemoDir(&H400)
            Exit Sub
        End If
        ' Write data to the file
        strDemoData = "This is a demo for VB."
        ' The 22-character text is copied into the 32-byte buffer and only Len(strDemoData), 22
        ' bytes, is requested in the write.
        StringToByteArray(bDemoData, strDemoData, Len(strDemoData))
        ePass.Write(0, 0, bDemoData, Len(strDemoData), dwWriteReadLen)
        If False = CheckOP("Write something to the demo-file") Then
            RemoveDemoDir(&H400)
            Exit Sub
        End If
        Call ShowResult(CStr(dwWriteReadLen) & " bytes written.")

        'Close the file (to force sync to flash)
        ePass.CloseFile()
        If False = CheckOP("Close the demo-file") Then
            RemoveDemoDir(&H400)
            Exit Sub
        End If
        'Re-open the file
        ePass.OpenFile(&H0, &H32F5, epsFileInfo)
        ' Reopening by ID 0x32F5 refills epsFileInfo, whose lFileSize then sets how much is read.
        If False = CheckOP("Re-open the demo-file") Then
            RemoveDemoDir(&H400)
            Exit Sub
        End If
        ' Read data from file
        bDemoData = CType(ePass.Read(0, 0, epsFileInfo.lFileSize, dwReadBytes), Byte())
        If False = CheckOP("Read from the demo-file") Then
            RemoveDemoDir(&H400)
            Exit Sub
        End If
        Call ShowResult(CStr(dwReadBytes) & " bytes read.")

        ' Only dwReadBytes bytes are converted, so the shown text is exactly what the token
        ' returned.
        ByteArrayToString(strDemoData, bDemoData, dwReadBytes)
        Call ShowResult("READ: " & strDemoData)
        ' Remove the file
        ePass.DeleteFile(&H0, &H32F5)
        If False = CheckOP("Remove the demo-file") Then
            RemoveDemoDir(&H400)
            Exit Sub
        End If

        '*** Remove the demo-directory ***
        RemoveDemoDir(&H400)

        Call ShowInfo(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Magenta), "========= End of File Demonstration =========")
    End Sub
    '********************************************
    ' Initialize the form
    '********************************************
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Load runs before any button can be clicked, so the GUID and application name set here
        ' are ready when CreateDemoDir uses them. Errors do not stop loading; each step is
        ' reported by CheckOP.
        On Error Resume Next
        Dim i As Integer
        Dim strTmp As String
        Dim lTmp As Integer
        'Creating GUID
        epsGUID(0) = &H3F
        epsGUID(1) = &H85
        epsGUID(2) = &H28
        epsGUID(3) = &HB
        epsGUID(4) = &HC1
        epsGUID(5) = &HE4
        epsGUID(6) = &HDE
        epsGUID(7) = &H4A
        epsGUID(8) = &HAC
        epsGUID(9) = &H61
        epsGUID(10) = &HA6
        epsGUID(11) = &H6
        epsGUID(12) = &H2E
        epsGUID(13) = &HA8
        epsGUID(14) = &HF0
        epsGUID(15) = &H99

        epsStrAppName = "ePass_VB_DEMO"
        ' The 13-character name is copied into the 32-byte epsAppName buffer.
        StringToByteArray(epsAppName, epsStrAppName, Len(epsStrAppName))

        ' Each assignment to SelectedText inserts at the caret and leaves the caret after the new
        ' text, so the banner lines appear in order at the top in red.
        txtInfo.SelectionStart = 0
        txtInfo.SelectionColor = System.Drawing.Color.Red
        txtInfo.SelectedText = "===========================================" & vbCr
        txtInfo.SelectedText = " ePass new SDK (2.0) function test program" & vbCr
        txtInfo.SelectedText = "        By Sam Example. 05-31-2001" & vbCr
        txtInfo.SelectedText = "       Example Devices Inc." & vbCr
        txtInfo.SelectedText = "===========================================" & vbCr & vbCr

        ' Get the version information
        lTmp = ePass.GetLibVersion()
        ' Checked immediately so the version query's own error, if any, is reported and cleared.
        Call CheckOP("Get ePass library version")
        VersionToString(lTmp, strTmp)
        Call ShowResult("Library version : " & strTmp)

        ' Get the version information
        i = ePass.GetDriverVersion()
        Call CheckOP("Get ePass driver version")
        VersionToString(i, strTmp)
        Call ShowResult("Driver version : " & strTmp)

        ' create the context
        ePass.CreateContext(&H0, EPAS_API_VERSION)
        ' The context is created last, after the version queries, and the device demo opens a
        ' device after it.
        Call CheckOP("Create ePass device context handle")
    End Sub
    '************************************
    '*** Form Close Function
    '*** Terminate Program
    '************************************
    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are ignored so closing the form works even when no device was ever opened; the
        ' device is closed before the context is deleted.
        On Error Resume Next
        ' Close the device
        ePass.CloseDevice()
        ' Delete all the context
        ePass.DeleteContext()
    End Sub

    Private Sub ePass_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ePass.Enter

    End Sub
End Class
#Enable Warning IDE1006 ' Naming Styles
#Enable Warning IDE0079 ' Remove unnecessary suppression
