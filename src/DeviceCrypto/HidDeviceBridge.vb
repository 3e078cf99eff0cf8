' Talks to a USB HID dongle entirely through HID feature reports. FindDeviceCore walks the present
' HID interfaces with SetupAPI and keeps those whose vendor/product IDs match one of three
' accepted pairs. OpenDevice opens one by path. Each command routine then sends a report with ID
' 2, carrying the command byte at position 1, and reads the reply as a report with ID 1. The
' public wrappers serialize device access with a named semaphore, and block transfers are chunked
' to the device's feature report length, falling back to byte-by-byte transfers on failure. The
' module also holds a host-side 64-bit block cipher with hex helpers, and a presence check that
' accepts a device only if it decrypts a random challenge the host encrypted with the native
' SM2EncString.
Imports ExcelPlanAddin
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.DeviceCrypto
    Module HidDeviceBridge

        ''' <summary>
        ''' Carry bit handed from one RotateByteLeft/RotateByteRight call to the next.
        ''' LeftShiftInt32 and RightShiftInt32 clear it at each one-bit step and rely on calling the
        ''' rotate helpers in a fixed order. It is module-level state, so two shift routines running
        ''' at the same time would share it.
        ''' </summary>
        Private carryBits As Long

        ''' <summary>
        ''' Three signatures bind the same kernel32 RtlMoveMemory export with different marshaling.
        ''' This one copies the four raw bytes of an Integer into a byte array, and CopyBytesToInt
        ''' copies them back. The byte-array, String and StringBuilder forms below move bytes
        ''' between managed buffers and ANSI text. length is always a byte count, and callers must
        ''' keep it within both buffers.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", CharSet:=CharSet.Ansi)>
        Public Sub RtlMoveMemory(ByVal destination As Byte(), ByRef source As Integer, ByVal length As Integer)
        End Sub
        <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", CharSet:=CharSet.Ansi)>
        Public Sub CopyBytesToInt(ByRef destination As Integer, ByVal source As Byte(), ByVal length As Integer)
        End Sub
        <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", CharSet:=CharSet.Ansi)>
        Private Sub CopyBytes(ByVal destination As Byte(), ByVal source As Byte(), ByVal length As Integer)
        End Sub
        ''' <summary>
        ''' Because of CharSet.Ansi the String is passed as a temporary ANSI copy, so length counts
        ''' ANSI bytes. That is why callers measure text with lstrlenA rather than String.Length.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", CharSet:=CharSet.Ansi)>
        Private Sub CopyStringToBytes(ByVal destination As Byte(), ByVal source As String, ByVal length As Integer)
        End Sub
        ''' <summary>
        ''' The StringBuilder is marshaled as an ANSI buffer and converted back after the call, so
        ''' the resulting text ends at the first zero byte copied in. Callers fill the builder to at
        ''' least length characters first so the buffer can take all the bytes.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", CharSet:=CharSet.Ansi)>
        Private Sub CopyBytesToStringBuilder(ByVal destination As StringBuilder, ByVal source As Byte(), ByVal length As Integer)
        End Sub
        ''' <summary>
        ''' The preparsed data and capabilities obtained through these calls supply
        ''' FeatureReportByteLength, which sets the size of every feature report this module sends
        ''' and reads.
        ''' </summary>
        <DllImport("HID.dll", EntryPoint:="HidD_GetAttributes", CharSet:=CharSet.Ansi)>
        Private Function HidD_GetAttributes(ByVal deviceHandle As Integer, ByRef attributes As HidAttributes) As Boolean
        End Function
        <DllImport("HID.dll", EntryPoint:="HidD_GetHidGuid", CharSet:=CharSet.Ansi)>
        Private Function HidD_GetHidGuid(ByRef hidGuid As Guid) As Integer
        End Function
        <DllImport("HID.dll", EntryPoint:="HidD_GetPreparsedData", CharSet:=CharSet.Ansi)>
        Private Function HidD_GetPreparsedData(ByVal deviceHandle As IntPtr, ByRef preparsedData As IntPtr) As Boolean
        End Function
        <DllImport("HID.dll", EntryPoint:="HidP_GetCaps", CharSet:=CharSet.Ansi)>
        Private Function HidP_GetCaps(ByVal preparsedData As IntPtr, ByRef capabilities As HidCapabilities) As Integer
        End Function
        <DllImport("HID.dll", EntryPoint:="HidD_FreePreparsedData", CharSet:=CharSet.Ansi)>
        Private Function HidD_FreePreparsedData(ByVal preparsedData As IntPtr) As Boolean
        End Function
        <DllImport("HID.dll", EntryPoint:="HidD_SetFeature", CharSet:=CharSet.Ansi)>
        Private Function HidD_SetFeature(ByVal deviceHandle As IntPtr, ByVal reportBuffer As Byte(), ByVal reportLength As Integer) As Boolean
        End Function
        <DllImport("HID.dll", EntryPoint:="HidD_GetFeature", CharSet:=CharSet.Ansi)>
        Private Function HidD_GetFeature(ByVal deviceHandle As IntPtr, ByVal reportBuffer As Byte(), ByVal reportLength As Integer) As Boolean
        End Function
        ''' <summary>
        ''' These SetupAPI calls are used only by FindDeviceCore to list present HID device
        ''' interfaces and fetch each one's device path.
        ''' </summary>
        <DllImport("SetupApi.dll", EntryPoint:="SetupDiGetClassDevsA", CharSet:=CharSet.Ansi)>
        Private Function SetupDiGetClassDevs(ByRef classGuid As Guid, ByVal enumerator As Integer, ByVal hwndParent As Integer, ByVal flags As Integer) As IntPtr
        End Function
        <DllImport("SetupApi.dll", EntryPoint:="SetupDiDestroyDeviceInfoList", CharSet:=CharSet.Ansi)>
        Private Function SetupDiDestroyDeviceInfoList(ByVal deviceInfoSet As IntPtr) As Boolean
        End Function
        <DllImport("SetupApi.dll", EntryPoint:="SetupDiGetDeviceInterfaceDetailA", CharSet:=CharSet.Ansi)>
        Private Function SetupDiGetDeviceInterfaceDetail(ByVal deviceInfoSet As IntPtr, ByRef interfaceData As DeviceInfoData, ByRef detailData As DeviceInterfaceDetail, ByVal detailSize As Integer, ByRef requiredSize As Integer, ByVal deviceInfo As Integer) As Boolean
        End Function
        <DllImport("SetupApi.dll", EntryPoint:="SetupDiEnumDeviceInterfaces", CharSet:=CharSet.Ansi)>
        Private Function SetupDiEnumDeviceInterfaces(ByVal deviceInfoSet As IntPtr, ByVal deviceInfo As Integer, ByRef interfaceClassGuid As Guid, ByVal memberIndex As Integer, ByRef interfaceData As DeviceInfoData) As Boolean
        End Function
        ''' <summary>
        ''' Callers treat a returned handle of -1 (INVALID_HANDLE_VALUE) as failure to open the
        ''' device.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="CreateFileA", CharSet:=CharSet.Ansi)>
        Private Function CreateFile(ByVal fileName As String, ByVal desiredAccess As Integer, ByVal shareMode As Integer, ByVal securityAttributes As Integer, ByVal creationDisposition As Integer, ByVal flagsAndAttributes As Integer, ByVal templateFile As Integer) As IntPtr
        End Function
        <DllImport("kernel32.dll", EntryPoint:="CloseHandle", CharSet:=CharSet.Ansi)>
        Private Function CloseHandle(ByVal handle As IntPtr) As Integer
        End Function
        <DllImport("kernel32.dll", EntryPoint:="GetLastError", CharSet:=CharSet.Ansi)>
        Private Function GetLastError() As Integer
        End Function
        <DllImport("kernel32.dll", EntryPoint:="lstrcpyA", CharSet:=CharSet.Ansi)>
        Private Function lstrcpy(ByVal text As String, ByRef buffer As Byte) As Integer
        End Function
        ''' <summary>
        ''' CreateSemaphore, WaitForSingleObject and ReleaseSemaphore implement the cross-process
        ''' lock taken by each public locked wrapper around a device command.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="CreateSemaphoreA", CharSet:=CharSet.Ansi)>
        Private Function CreateSemaphore(ByVal semaphoreAttributes As Integer, ByVal initialCount As Integer, ByVal maximumCount As Integer, ByVal name As String) As IntPtr
        End Function
        <DllImport("kernel32.dll", EntryPoint:="WaitForSingleObject", CharSet:=CharSet.Ansi)>
        Private Function WaitForSingleObject(ByVal handle As IntPtr, ByVal milliseconds As Integer) As Integer
        End Function
        <DllImport("kernel32.dll", EntryPoint:="ReleaseSemaphore", CharSet:=CharSet.Ansi)>
        Private Function ReleaseSemaphore(ByVal handle As IntPtr, ByVal releaseCount As Integer, ByRef previousCount As Integer) As Integer
        End Function
        <DllImport("kernel32.dll", EntryPoint:="lstrlenA", CharSet:=CharSet.Ansi)>
        Public Function lstrlenA(ByVal text As String) As Integer
        End Function
        ''' <summary>
        ''' 32-bit binding of the native SM2 exports. EncryptChallenge chooses between this binding
        ''' and the 64-bit Declare form below by IntPtr.Size.
        ''' </summary>
        <DllImport("Syunew3D.dll", EntryPoint:="IniSM2", CharSet:=CharSet.Ansi)>
        Public Function IniSM2() As Integer
        End Function
        <DllImport("Syunew3D.dll", EntryPoint:="SM2EncString", CharSet:=CharSet.Ansi)>
        Public Function SM2EncString(ByVal input As String, ByVal output As StringBuilder, ByVal keyPart1 As String, ByVal keyPart2 As String) As Integer
        End Function
        ''' <summary>
        ''' 64-bit bindings of the same two exports, declared Ansi so the String and StringBuilder
        ''' arguments marshal the same way as in the 32-bit form.
        ''' </summary>
        Public Declare Ansi Function IniSM2Native64 Lib "Syunew3D_64.dll" Alias "IniSM2" () As Integer
        Public Declare Ansi Function SM2EncStringNative64 Lib "Syunew3D_64.dll" Alias "SM2EncString" (ByVal input As String, ByVal output As StringBuilder, ByVal keyPart1 As String, ByVal keyPart2 As String) As Integer

        ''' <summary>
        ''' Runs the full enumerate-and-challenge search of FindMatchingDevice up to twice and
        ''' returns True if either attempt returns 0. Any exception, such as a native library that
        ''' cannot be loaded, yields False instead of propagating to the caller.
        ''' </summary>
        Public Function IsDevicePresent() As Boolean
            Try
                ' A nonzero first result gets exactly one retry before the device is reported
                ' absent.
                If FindMatchingDevice() <> 0 Then
                    If FindMatchingDevice() <> 0 Then
                        IsDevicePresent = False
                    Else
                        IsDevicePresent = True
                    End If
                Else
                    IsDevicePresent = True
                End If
            Catch ex As Exception
                IsDevicePresent = False
            End Try
        End Function

        ''' <summary>
        ''' Converts hex text to an Integer by scanning its characters right to left. Each character
        ''' is looked up in a 16-character digit table from the resource string table, and its
        ''' zero-based position there is the digit value. A character missing from the table counts
        ''' as 0; one appearing twice takes the last position found. Example: two characters found
        ''' at table positions 3 and 12 give 3*16 + 12 = 60. Empty text gives 0.
        ''' </summary>
        Private Function HexToInt(hexText As String) As Integer
            hexText = UCase(hexText)
            Dim tmp As String = ResourceStrings3.StringTable.Get(&H8AA4)
            Dim i As Integer
            Dim j As Integer
            Dim PWR As Integer = 1
            Dim k As Integer
            Dim sum As Integer = 0
            For i = hexText.Length To 1 Step -1
                Dim value As String = Mid(hexText, i, 1)
                k = 0
                For j = 1 To 16
                    If value = Mid(tmp, j, 1) Then k = j - 1
                Next j
                ' PWR runs 1, 16, 256 and so on as the scan moves left, so each digit is weighted
                ' by its place.
                sum = sum + k * PWR
                PWR = PWR * 16
            Next i
            HexToInt = sum
        End Function

        ''' <summary>
        ''' Adds two values holding 32-bit unsigned quantities without letting the sum escape 32
        ''' bits. The low 30 bits of each operand are summed first, which cannot overflow. Bits 30
        ''' and 31 of the result are then rebuilt with XOR from the operands' own bits 30 and 31 and
        ''' from bit 30 of the partial sum. The three branches cover both operands having bit 30,
        ''' exactly one having it, and neither. EncipherBlock and DecipherBlock do all their
        ''' additions through this routine.
        ''' </summary>
        Private Function AddUnsigned(value1 As Long, value2 As Long) As Long
            Dim bit30A As Long
            Dim bit30B As Long
            Dim X4 As Long
            Dim Y4 As Long

            X4 = (value1 And &H80000000)
            Y4 = (value2 And &H80000000)
            bit30A = (value1 And &H40000000)
            bit30B = (value2 And &H40000000)

            AddUnsigned = (value1 And &H3FFFFFFF) + (value2 And &H3FFFFFFF)

            ' With both bit 30s set, their sum carries into bit 31, so bit 31 is flipped together
            ' with each operand's own bit 31. Any carry out of bit 31 is lost, which makes the
            ' addition wrap at 32 bits.
            If (bit30A And bit30B) Then
                AddUnsigned = AddUnsigned Xor &H80000000 Xor X4 Xor Y4
            ElseIf (bit30A Or bit30B) Then
                If (AddUnsigned And &H40000000) Then
                    AddUnsigned = AddUnsigned Xor &HC0000000 Xor X4 Xor Y4
                Else
                    AddUnsigned = AddUnsigned Xor &H40000000 Xor X4 Xor Y4
                End If
            Else
                ' With neither bit 30 set, only each operand's bit 31 is folded in by XOR, and any
                ' carry out of bit 31 is dropped.
                AddUnsigned = AddUnsigned Xor X4 Xor Y4
            End If
        End Function

        ''' <summary>
        ''' Subtracts two 32-bit unsigned quantities, doing the arithmetic in Double so the
        ''' intermediate cannot overflow. Bit 31 of each operand is handled apart from its low 31
        ''' bits. The raw difference is then folded back into 32-bit form. DecipherBlock relies on
        ''' this routine to undo the additions EncipherBlock made with AddUnsigned.
        ''' </summary>
        Private Function SubtractUnsigned(value1 As Long, value2 As Long) As Long
            Dim X4 As Long
            Dim Y4 As Long
            Dim lngX As Double
            Dim lngY As Double
            Dim difference As Double

            X4 = value1 And &H80000000
            Y4 = value2 And &H80000000
            lngX = value1 And &H7FFFFFFF
            lngY = value2 And &H7FFFFFFF

            If X4 <> 0 Then
                If Y4 <> 0 Then
                    difference = lngX - lngY
                Else
                    lngX = lngX + 2147483648.0
                    difference = lngX - lngY
                End If
            Else
                If Y4 <> 0 Then
                    lngY = value2
                    difference = lngX - lngY
                Else
                    difference = lngX - lngY
                End If
            End If

            ' A negative difference wraps around: adding 2^31 brings it into range and bit 31 is
            ' then set. Example: a difference of -1 becomes 2147483647, and setting bit 31 leaves
            ' all of the low 32 bits set, i.e. FFFFFFFF.
            If difference < 0 Then
                SubtractUnsigned = (CLng(2147483648.0 + difference) Or &H80000000) And &HFFFFFFFF
            ElseIf difference > 2147483647.0 Then
                SubtractUnsigned = (CLng(difference - 2147483648.0) Or &H80000000) And &HFFFFFFFF
            Else
                SubtractUnsigned = CLng(difference) And &HFFFFFFFF
            End If
        End Function

        ''' <summary>
        ''' Shifts a 32-bit quantity left one bit per pass. Each pass keeps bits 0 to 29, doubles
        ''' them and moves the old bit 30 into bit 31, discarding the old bit 31, so the result
        ''' never grows past 32 bits. The count is reduced modulo 32, so a count of 32 returns the
        ''' input unchanged. Example: 0x40000001 shifted by 1 gives the bit pattern 0x80000002.
        ''' </summary>
        Private Function ShiftLeftLong(value As Long, bits As Integer) As Long
            Dim lngG As Long
            Dim LngH As Long
            Dim i As Integer
            bits = bits Mod 32
            LngH = value
            If (bits = 0) Then
                Return LngH
            Else
                For i = 1 To bits
                    lngG = LngH And &H40000000
                    LngH = (LngH And &H3FFFFFFF) * 2
                    If (lngG And &H40000000) Then LngH = LngH Or &H80000000
                Next
                Return LngH
            End If
        End Function

        ''' <summary>
        ''' Logical right shift of a 32-bit quantity, one bit per pass. Each pass keeps bits 0 to
        ''' 30, halves them and moves the old bit 31 down to bit 30, so zeros enter from the top.
        ''' The count is taken modulo 32. Example: 0x80000000 shifted by 1 gives 0x40000000.
        ''' </summary>
        Private Function ShiftRightLong(value As Long, bits As Integer) As Long
            Dim i As Integer
            Dim lngG As Long
            Dim LngH As Long
            LngH = value
            bits = bits Mod 32
            If (bits = 0) Then
                Return LngH
            Else
                For i = 1 To bits
                    lngG = LngH And &H80000000
                    LngH = (LngH And &H7FFFFFFF) \ 2
                    If Not (lngG = 0) Then LngH = LngH Or &H40000000
                Next
                Return LngH
            End If
        End Function

        ''' <summary>
        ''' Shifts a byte left by one, filling bit 0 from the low bit of carryBits and leaving the
        ''' old bit 7, as 0 or 1, in carryBits for the next byte. Example: 0x81 with carry 0 gives
        ''' 0x02 and leaves carry 1.
        ''' </summary>
        Private Function RotateByteLeft(value As Byte) As Byte
            Dim result As Byte
            Dim highBit As Byte
            Dim tmp As Byte
            result = value
            tmp = carryBits And &H1
            highBit = (result And &H80) \ 128
            result = (result And &H7F) * 2 Or tmp
            carryBits = highBit
            RotateByteLeft = result
        End Function

        ''' <summary>
        ''' Shifts a byte right by one, filling bit 7 from bit 7 of carryBits and leaving the old
        ''' bit 0, stored as 0x80, in carryBits. Example: 0x01 with carry 0 gives 0x00 and leaves
        ''' carry 0x80.
        ''' </summary>
        Private Function RotateByteRight(value As Byte) As Byte
            Dim result As Byte
            Dim lowBit As Byte
            Dim tmp As Byte
            result = value
            tmp = carryBits And &H80
            lowBit = (result And &H1) * 128
            result = (result \ 2) Or tmp
            carryBits = lowBit
            RotateByteRight = result
        End Function

        ''' <summary>
        ''' Rotates a 32-bit Integer left by count bits. Its four bytes are copied into arr (low
        ''' byte first on Windows) and rotated as one chain through carryBits. The top bit re-enters
        ''' at bit 0, so this is a rotation rather than a shift. For byte values moved at most 24
        ''' bits, as in BytesToWords and ParseKey, nothing wraps and it acts as a plain left shift.
        ''' Examples: 0x80000000 by 1 gives 1; 0x12 by 8 gives 0x1200.
        ''' </summary>
        Public Function LeftShiftInt32(value As Integer, count As Integer) As Integer
            Dim arr(3) As Byte
            Dim i As Integer
            Dim j As Integer
            Dim a1 As Integer
            a1 = value
            RtlMoveMemory(arr, a1, 4)
            For i = 1 To count
                ' The carry is cleared and then primed by a rotate of the top byte whose result is
                ' discarded. This hands old bit 31 to arr(0) and turns the byte loop into a full
                ' 32-bit rotate.
                carryBits = 0
                RotateByteLeft(arr(3))
                For j = 0 To 3
                    arr(j) = RotateByteLeft(arr(j))
                Next j
            Next i
            CopyBytesToInt(a1, arr, 4)
            LeftShiftInt32 = a1
        End Function

        ''' <summary>
        ''' Rotates right by count bits the same way. The carry is primed from the lowest byte, and
        ''' the chain is walked from arr(3) down to arr(0), so old bit 0 re-enters at bit 31.
        ''' WordsToBytes masks the result with FF, turning the rotation into byte extraction:
        ''' 0x04030201 rotated right by 8 and masked gives 0x02.
        ''' </summary>
        Public Function RightShiftInt32(value As Integer, count As Integer) As Integer
            Dim arr(3) As Byte
            Dim i As Integer
            Dim j As Integer
            Dim a1 As Integer
            a1 = value
            RtlMoveMemory(arr, a1, 4)
            For i = 1 To count
                carryBits = 0
                RotateByteRight(arr(0))
                For j = 3 To 0 Step -1
                    arr(j) = RotateByteRight(arr(j))
                Next j
            Next i
            CopyBytesToInt(a1, arr, 4)
            RightShiftInt32 = a1
        End Function

        ''' <summary>
        ''' Encrypts one 64-bit block, held as two 32-bit words, with 32 rounds of the TEA round
        ''' function keyed by four 32-bit words. Each round adds the constant to sum and sets y +=
        ''' ((z&lt;&lt;4)+k0) xor (z+sum) xor ((z&gt;&gt;5)+k1). z is then updated the same way from
        ''' the new y, using k2 and k3. Additions go through AddUnsigned and shifts through
        ''' ShiftLeftLong/ShiftRightLong, so every value stays within 32 bits. block is updated in
        ''' place.
        ''' </summary>
        Private Sub EncipherBlock(block() As Long, keyWords() As Long)
            Dim i As Integer
            Dim k0 As Long
            Dim k1 As Long
            Dim k2 As Long
            Dim k3 As Long
            Dim t1 As Long
            Dim t2 As Long
            Dim t3 As Long
            Dim t As Long
            Dim n As Integer
            Dim y As Long
            Dim z As Long
            Dim sum As Long
            y = block(0)
            z = block(1)
            k0 = keyWords(0)
            k1 = keyWords(1)
            k2 = keyWords(2)
            k3 = keyWords(3)
            n = 32
            For i = 1 To n
                sum = AddUnsigned(sum, &H9E3779B9)
                t1 = ShiftLeftLong(z, 4)
                t1 = AddUnsigned(t1, k0)
                t2 = AddUnsigned(z, sum)
                t3 = ShiftRightLong(z, 5)
                t3 = AddUnsigned(t3, k1)
                t = t1 Xor t2
                t = t Xor t3
                y = AddUnsigned(y, t)
                t1 = ShiftLeftLong(y, 4)
                t1 = AddUnsigned(t1, k2)
                t2 = AddUnsigned(y, sum)
                t3 = ShiftRightLong(y, 5)
                t3 = AddUnsigned(t3, k3)
                t = t1 Xor t2 Xor t3
                z = AddUnsigned(z, t)
            Next i
            block(0) = y
            block(1) = z
        End Sub

        ''' <summary>
        ''' Inverts EncipherBlock. sum starts at the constant shifted left by 5, i.e. 32 times the
        ''' constant truncated to 32 bits, which is the value sum reaches after the 32 encryption
        ''' rounds. Each round undoes the z update first and the y update second with
        ''' SubtractUnsigned, then steps sum back by the constant. Changing that order or the
        ''' starting sum would not restore the original block.
        ''' </summary>
        Private Sub DecipherBlock(block() As Long, keyWords() As Long)
            Dim i As Integer
            Dim k0 As Long
            Dim k1 As Long
            Dim k2 As Long
            Dim k3 As Long
            Dim t1 As Long
            Dim t2 As Long
            Dim t3 As Long
            Dim t As Long
            Dim n As Integer
            Dim sum As Long
            Dim y As Long
            Dim z As Long
            y = block(0)
            z = block(1)
            k0 = keyWords(0)
            k1 = keyWords(1)
            k2 = keyWords(2)
            k3 = keyWords(3)
            n = 32
            sum = ShiftLeftLong(&H9E3779B9, 5)
            For i = 1 To n
                t1 = ShiftLeftLong(y, 4)
                t1 = AddUnsigned(t1, k2)
                t2 = AddUnsigned(y, sum)
                t3 = ShiftRightLong(y, 5)
                t3 = AddUnsigned(t3, k3)
                t = t1 Xor t2 Xor t3
                z = SubtractUnsigned(z, t)
                t1 = ShiftLeftLong(z, 4)
                t1 = AddUnsigned(t1, k0)
                t2 = AddUnsigned(z, sum)
                t3 = ShiftRightLong(z, 5)
                t3 = AddUnsigned(t3, k1)
                t = t1 Xor t2 Xor t3
                y = SubtractUnsigned(y, t)
                sum = SubtractUnsigned(sum, &H9E3779B9)
            Next i
            block(0) = y
            block(1) = z
        End Sub

        ''' <summary>
        ''' Packs 8 bytes into two words little-endian: bytes 0 to 3 form words(0) and bytes 4 to 7
        ''' form words(1). Example: bytes 01 02 03 04 give 0x04030201. Each byte is moved at most 24
        ''' bits, so LeftShiftInt32 never wraps here.
        ''' </summary>
        Private Sub BytesToWords(words() As Long, bytes() As Byte)
            Dim i As Integer
            words(0) = 0
            words(1) = 0
            For i = 0 To 3
                words(0) = LeftShiftInt32(bytes(i), i * 8) Or words(0)
                words(1) = LeftShiftInt32(bytes(i + 4), i * 8) Or words(1)
            Next i
        End Sub

        ''' <summary>
        ''' Inverse of BytesToWords. Byte i of each word is found by rotating right i*8 bits and
        ''' keeping the low 8 bits, so the word 0x04030201 gives back bytes 01 02 03 04.
        ''' </summary>
        Private Sub WordsToBytes(words() As Long, bytes() As Byte)
            Dim i As Integer
            For i = 0 To 3
                bytes(i) = RightShiftInt32(words(0), i * 8) And &HFF
                bytes(i + 4) = RightShiftInt32(words(1), i * 8) And &HFF
            Next i
        End Sub

        ''' <summary>
        ''' Parses keyHex two characters per byte through HexToInt into d, then packs d(0..15) into
        ''' four little-endian key words: bytes 0 to 3 go into keyWords(0), 4 to 7 into keyWords(1),
        ''' and so on. Key text shorter than 32 characters leaves the missing bytes 0. d has 17
        ''' entries, so keyHex may be at most 34 characters. Example: parsed bytes 1, 2, 3, 4 at the
        ''' start give keyWords(0) = 0x04030201.
        ''' </summary>
        Private Sub ParseKey(keyHex As String, keyWords() As Long)
            Dim i As Integer
            Dim j As Integer
            Dim d(16) As Long
            Dim t As Integer
            t = Len(keyHex)
            j = 0
            For i = 1 To t Step 2
                Dim e As String
                e = Mid(keyHex, i, 2)
                d(j) = HexToInt(e)
                j = j + 1
            Next i

            For i = 0 To 3
                keyWords(i) = 0
            Next i

            For i = 0 To 3
                keyWords(0) = LeftShiftInt32(d(i), i * 8) Or keyWords(0)
                keyWords(1) = LeftShiftInt32(d(i + 4), i * 8) Or keyWords(1)
                keyWords(2) = LeftShiftInt32(d(i + 4 + 4), i * 8) Or keyWords(2)
                keyWords(3) = LeftShiftInt32(d(i + 4 + 4 + 4), i * 8) Or keyWords(3)
            Next i
        End Sub

        ''' <summary>
        ''' Encrypts the first 8 bytes of x into the first 8 bytes of y. The key is re-parsed from
        ''' the hex text Data on every call, so EncryptHex parses it once per block.
        ''' </summary>
        Public Sub EncryptWithKey(x() As Byte, y() As Byte, Data As String)
            Dim block(2) As Long
            Dim keyWords(4) As Long
            ParseKey(Data, keyWords)
            BytesToWords(block, x)
            EncipherBlock(block, keyWords)
            WordsToBytes(block, y)
        End Sub

        ''' <summary>
        ''' Runs the same path through DecipherBlock. With the same key text it restores the 8 bytes
        ''' that EncryptWithKey produced.
        ''' </summary>
        Public Sub DecryptWithKey(x() As Byte, y() As Byte, Data As String)
            Dim block(2) As Long
            Dim keyWords(4) As Long
            ParseKey(Data, keyWords)
            BytesToWords(block, x)
            DecipherBlock(block, keyWords)
            WordsToBytes(block, y)
        End Sub

        ''' <summary>
        ''' Encrypts the ANSI bytes of Data, including the terminating zero, in 8-byte blocks with
        ''' EncryptWithKey. Every buffer byte is then formatted with the resource format string and
        ''' concatenated. The buffer is at least 8 bytes, and only whole blocks are encrypted, so
        ''' bytes after the last multiple of 8 appear as copied plaintext. Example: an 11-character
        ''' string gives dataLen 12, so bytes 0 to 7 are encrypted and bytes 8 to 11 pass through
        ''' unchanged.
        ''' </summary>
        Public Function EncryptHex(Data As String, key As String) As String
            Dim i As Integer
            Dim j As Integer
            Dim dataLen As Integer
            Dim bufferLen As Integer
            Dim tmpdata() As Byte
            Dim tmpSrc() As Byte
            Dim inBlock(8) As Byte
            Dim outBlock(8) As Byte
            dataLen = lstrlenA(Data) + 1
            If dataLen < 8 Then bufferLen = 8 Else bufferLen = dataLen
            ' ReDim gives bufferLen+1 zeroed bytes, so input shorter than 8 is zero-padded to a
            ' full block and the copy of dataLen bytes always fits.
            ReDim tmpdata(bufferLen)
            ReDim tmpSrc(bufferLen)
            CopyStringToBytes(tmpdata, Data, dataLen)
            ' tmpSrc starts as a copy of the plaintext, so any bytes not covered by a whole block
            ' keep their original value in the output.
            tmpdata.CopyTo(tmpSrc, 0)
            ' The limit bufferLen - 8 stops before a partial block; with bufferLen 8 the loop runs
            ' exactly once.
            For i = 0 To bufferLen - 8 Step 8
                For j = 0 To 7
                    inBlock(j) = tmpdata(j + i)
                Next j
                EncryptWithKey(inBlock, outBlock, key)
                For j = 0 To 7
                    tmpSrc(j + i) = outBlock(j)
                Next j
            Next i
            Dim msg As String
            msg = ""
            For i = 0 To bufferLen - 1
                msg = msg + tmpSrc(i).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next i
            EncryptHex = msg
        End Function

        ''' <summary>
        ''' Parses Data two characters per byte, decrypts each whole 8-byte block with
        ''' DecryptWithKey, and turns the bytes into text through an ANSI copy into a StringBuilder.
        ''' The text therefore stops at the first zero byte, normally the terminator that EncryptHex
        ''' included. Bytes after the last whole block are passed through as parsed, mirroring
        ''' EncryptHex.
        ''' </summary>
        Public Function DecryptHex(Data As String, key As String) As String
            Dim len1 As Integer
            Dim i As Integer
            Dim j As Integer
            Dim len2 As Integer
            Dim tphex As String
            Dim inBlock(8) As Byte
            Dim outBlock(8) As Byte
            Dim tmpdata() As Byte
            Dim sb As StringBuilder
            Dim tmp As Byte()
            len1 = Data.Length
            ' The / operator divides in floating point, so for odd-length Data the assignment
            ' rounds the byte count to an Integer.
            len2 = len1 / 2
            ReDim tmpdata(len2)
            ReDim tmp(len2)
            j = 0
            For i = 1 To len1 Step 2
                tphex = Data.Substring(i - 1, 2)
                tmpdata(j) = HexToInt(tphex)
                j = j + 1
            Next i
            tmpdata.CopyTo(tmp, 0)
            For i = 0 To len2 - 8 Step 8
                For j = 0 To 7
                    inBlock(j) = tmpdata(j + i)
                Next j
                DecryptWithKey(inBlock, outBlock, key)
                For j = 0 To 7
                    tmp(j + i) = outBlock(j)
                Next j
            Next i
            sb = New StringBuilder("", len2)
            CopyBytesToStringBuilder(sb, tmp, len2)
            DecryptHex = sb.ToString
        End Function

        ''' <summary>
        ''' Replaces bytes with a new array of tLen+1 entries and fills it from each two-character
        ''' pair through HexToInt, returning tLen, half the text length. bytes is ByRef and
        ''' re-dimensioned, so any array the caller allocated beforehand is discarded.
        ''' </summary>
        Private Function HexToBytes(hexText As String, ByRef bytes() As Byte) As Long
            Dim textLen As Integer
            Dim i As Integer
            Dim j As Integer
            Dim c As String
            Dim tLen As Long
            textLen = Len(hexText)
            tLen = textLen / 2
            ReDim bytes(tLen)
            j = 0
            For i = 1 To textLen Step 2
                c = Mid(hexText, i, 2)
                bytes(j) = HexToInt(c)
                j = j + 1
            Next i
            HexToBytes = tLen
        End Function

        ''' <summary>
        ''' Reads one feature report with report ID 1 placed in byte 0, using the device's
        ''' FeatureReportByteLength as the transfer size. Only when the read succeeds are the first
        ''' length bytes, starting at byte 0, copied into Data. The command routines read the
        ''' device's status from Data(0). Returns False if the preparsed data, the capabilities or
        ''' the read fail, and the preparsed data is freed on each path after it is obtained.
        ''' </summary>
        Private Function GetFeatureReport(deviceHandle As Integer, ByRef Data() As Byte, length As Short) As Boolean
            Dim pdHidP_PREPARSED_DATA As IntPtr
            Dim oHidP_CAPS As New HidCapabilities
            Dim myInputReport As Byte() = New Byte(512) {}
            Dim Result1 As Boolean
            Dim i As Short
            Dim Result2 As Boolean

            If Not HidD_GetPreparsedData(CType(deviceHandle, IntPtr), pdHidP_PREPARSED_DATA) Then
                Return False
            End If

            ' HidP_GetCaps returning 0 counts as failure here. The preparsed data must still be
            ' freed, since HidD_GetPreparsedData succeeded.
            If HidP_GetCaps(pdHidP_PREPARSED_DATA, oHidP_CAPS) = 0 Then
                HidD_FreePreparsedData(pdHidP_PREPARSED_DATA)
                Return False
            End If

            'Get a report from the device.
            Result2 = True
            myInputReport(0) = 1
            Result1 = HidD_GetFeature(CType(deviceHandle, IntPtr), myInputReport, oHidP_CAPS.FeatureReportByteLength)

            If Result1 Then
                For i = 0 To length - 1
                    Data(i) = myInputReport(i)
                Next i
            End If

            Result2 = Result2 And Result1

            'Free the memory allocated previously by GetPreparsedData.
            HidD_FreePreparsedData(pdHidP_PREPARSED_DATA)

            'Return False (fail) if any call returned False.
            GetFeatureReport = Result2
        End Function

        ''' <summary>
        ''' Sends one feature report with report ID 2. Data(1) through Data(length) are copied to
        ''' the same positions, so callers put the command byte at index 1 and leave index 0 free.
        ''' The rest of the 513-byte buffer stays zero, and the full FeatureReportByteLength is
        ''' always sent whatever length says.
        ''' </summary>
        Private Function SetFeatureReport(deviceHandle As IntPtr, ByRef Data() As Byte, length As Short) As Boolean
            Dim pdHidP_PREPARSED_DATA As IntPtr
            Dim oHidP_CAPS As New HidCapabilities
            Dim myOutputReport() As Byte = New Byte(512) {}
            Dim Result1 As Boolean
            Dim i As Short
            Dim Result2 As Boolean

            If Not HidD_GetPreparsedData(deviceHandle, pdHidP_PREPARSED_DATA) Then
                Return False
            End If

            If HidP_GetCaps(pdHidP_PREPARSED_DATA, oHidP_CAPS) = 0 Then
                HidD_FreePreparsedData(pdHidP_PREPARSED_DATA)
                Return False
            End If

            'Send a report to the device.
            Result2 = True
            myOutputReport(0) = 2

            For i = 0 To length - 1 Step 1
                myOutputReport(i + 1) = Data(i + 1)
            Next i

            Result1 = HidD_SetFeature(deviceHandle, myOutputReport, oHidP_CAPS.FeatureReportByteLength)
            Result2 = Result2 And Result1

            'Free the memory allocated previously by GetPreparsedData.
            HidD_FreePreparsedData(pdHidP_PREPARSED_DATA)

            SetFeatureReport = Result2
        End Function

        ''' <summary>
        ''' Passes the search straight through to FindDeviceCore.
        ''' </summary>
        Private Function FindDevice(index As Short, ByRef counter As Short, ByRef DevicePath As StringBuilder) As Boolean
            FindDevice = FindDeviceCore(index, counter, DevicePath)
        End Function

        ''' <summary>
        ''' Walks the present HID interfaces through SetupAPI and opens each path to read its vendor
        ''' and product IDs. Devices matching one of the three accepted ID pairs are counted, and
        ''' the index-th match (0-based) wins, with True returned and its path left in DevicePath.
        ''' The device-info set is destroyed and each opened handle closed on every exit. Example:
        ''' with index 1 and two matching dongles, the first raises counter to 1 and the second is
        ''' returned.
        ''' </summary>
        Private Function FindDeviceCore(index As Short, ByRef counter As Short, ByRef DevicePath As StringBuilder) As Boolean
            Dim interfaceIndex As Integer
            Dim Required As Integer
            Dim myDeviceAttributes As New HidAttributes
            Dim hDevHandle As IntPtr
            Dim bufferInterfaceData As New DeviceInfoData
            Dim MyDeviceInterfaceDetail As New DeviceInterfaceDetail
            Dim hDevInfoSet As IntPtr
            Dim classGuid As New Guid

            HidD_GetHidGuid(classGuid)
            counter = 0

            ' Flags &H12 combine DIGCF_PRESENT and DIGCF_DEVICEINTERFACE, so only attached devices
            ' exposing the HID interface class are listed.
            hDevInfoSet = SetupDiGetClassDevs(classGuid, 0, 0, &H12)

            ' A returned value of -1 means no device-info set was created; nothing needs
            ' destroying before returning False.
            If hDevInfoSet = CType(-1, IntPtr) Then
                Return False
            End If

            ' SetupAPI rejects the interface-data structure unless Size holds its marshaled size,
            ' so Size is set once before the first enumeration call.
            bufferInterfaceData.Size = Marshal.SizeOf(bufferInterfaceData)

            Do While SetupDiEnumDeviceInterfaces(hDevInfoSet, 0, classGuid, interfaceIndex, bufferInterfaceData)
                ' 259 is ERROR_NO_MORE_ITEMS. The walk normally ends when the enumeration call
                ' returns False, and this check also ends it.
                If GetLastError() = 259 Then
                    Exit Do
                End If
                ' The detail structure's Size must be the fixed header size that SetupAPI expects
                ' for the process bitness, 5 on 32-bit and 8 on 64-bit, not the size of the whole
                ' structure. Any other value makes the detail call fail.
                If IntPtr.Size = 4 Then
                    MyDeviceInterfaceDetail.Size = 5
                Else
                    MyDeviceInterfaceDetail.Size = 8
                End If

                ' Passes a fixed buffer size of 300 without a size query first. A failure here
                ' abandons the whole search with False instead of skipping the interface.
                If Not SetupDiGetDeviceInterfaceDetail(hDevInfoSet, bufferInterfaceData, MyDeviceInterfaceDetail, 300, Required, 0) Then
                    SetupDiDestroyDeviceInfoList(hDevInfoSet)
                    Return False
                End If

                DevicePath = New StringBuilder(New String(MyDeviceInterfaceDetail.DevicePath), 260)
                ' Opens with read/write access, read/write sharing and OPEN_EXISTING. A device
                ' that cannot be opened is skipped without being counted, so it never takes up an
                ' index.
                hDevHandle = CreateFile(DevicePath.ToString(), &HC0000000, 3, 0, 3, 0, 0)

                If CType(-1, IntPtr) <> hDevHandle Then
                    If HidD_GetAttributes(CType(hDevHandle, Integer), myDeviceAttributes) Then
                        ' And binds tighter than Or, so each parenthesized product/vendor pair is
                        ' tested as a unit. The S-suffixed literals compare as the same signed
                        ' 16-bit patterns the attributes hold.
                        If (myDeviceAttributes.ProductId = &H8762S) And (myDeviceAttributes.VendorId = &H3689S) Or (myDeviceAttributes.ProductId = &H2020S) And (myDeviceAttributes.VendorId = &H3689S) Or (myDeviceAttributes.ProductId = &H2020S) And (myDeviceAttributes.VendorId = &H2020S) Then
                            ' Only matching devices advance counter, so index counts dongles
                            ' rather than HID interfaces.
                            If (index = counter) Then
                                'This is the device we want:
                                SetupDiDestroyDeviceInfoList(hDevInfoSet)
                                CloseHandle(hDevHandle)
                                Return True
                            End If
                            counter += 1
                        End If
                    End If
                    CloseHandle(hDevHandle)
                End If

                'Keep looking until we either find a device with matching VID and PID
                'or until we run out of devices to examine.
                interfaceIndex += 1
            Loop

            SetupDiDestroyDeviceInfoList(hDevInfoSet)
            Return False
        End Function

        ''' <summary>
        ''' Returns 0 with devicePath set to the path of the index-th matching device. Returns -92
        ''' when fewer than index+1 matching devices are present, which FindMatchingDevice uses to
        ''' end its scan.
        ''' </summary>
        Private Function GetDevicePathByIndex(index As Short, ByRef devicePath As String) As Integer
            Dim devIndex As Short
            Dim pathBuffer As New StringBuilder("", 260)

            If Not (FindDevice(index, devIndex, pathBuffer)) Then
                Return -92
            Else
                devicePath = pathBuffer.ToString()
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Scans matching devices from startIndex onward. Each is sent writeValue with command 3
        ''' and its four-byte info value read back; the first whose read-back equals expectedValue
        ''' is returned. A device whose write or read fails is skipped. -92 is returned once
        ''' FindDevice runs out of devices or the index passes 256.
        ''' </summary>
        Private Function FindDeviceByProductId(startIndex As Short, writeValue As Integer, expectedValue As Integer, ByRef devicePath As String) As Integer
            Dim devIndex As Short
            Dim readValue As Integer
            Dim i As Short
            Dim result As Short
            Dim pathBuffer As New StringBuilder("", 260)
            For i = startIndex To 256
                If Not FindDevice(i, devIndex, pathBuffer) Then
                    Return -92
                End If

                result = WriteSettingCommand3(writeValue, pathBuffer.ToString())
                If Not (result = 0) Then
                    Continue For
                End If

                result = ReadDeviceInfoInt(readValue, pathBuffer.ToString())
                If Not (result = 0) Then
                    Continue For
                End If

                If readValue = expectedValue Then
                    devicePath = pathBuffer.ToString()
                    Return 0
                End If
            Next

            Return -92
        End Function

        ''' <summary>
        ''' Opens devicePath, or the first matching device when devicePath is empty, for read/write
        ''' with attribute flag 128 (FILE_ATTRIBUTE_NORMAL). On a 0 result the caller owns
        ''' deviceHandle and must close it. The command routines here close it on each exit after a
        ''' successful open.
        ''' </summary>
        Private Function OpenDevice(ByRef deviceHandle As IntPtr, devicePath As String) As Integer
            Dim devIndex As Short
            If Len(devicePath) < 1 Then
                'If no device path is specified, use the first device in the HID class
                'with matching VID and PID.
                Dim TempDevicePath As New StringBuilder("", 260)

                If Not (FindDevice(0, devIndex, TempDevicePath)) Then
                    Return -92
                End If

                deviceHandle = CreateFile(TempDevicePath.ToString(), &HC0000000, 3, 0, 3, 128, 0)

                If (deviceHandle = CType(-1, IntPtr)) Then
                    Return -92
                End If
            Else
                deviceHandle = CreateFile(devicePath, &HC0000000, 3, 0, 3, 128, 0)

                If (deviceHandle = CType(-1, IntPtr)) Then
                    Return -92
                End If
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Reads a feature report without sending a command first and returns its first four bytes.
        ''' Returns -92 if the device cannot be opened and -93 if the read fails.
        ''' </summary>
        Private Function ReadDeviceInfoBytes(ByRef byte0 As Byte, ByRef byte1 As Byte, ByRef byte2 As Byte, ByRef byte3 As Byte, devicePath As String) As Integer
            Dim DataBuffer(25) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), DataBuffer, 5)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            byte0 = DataBuffer(0)
            byte1 = DataBuffer(1)
            byte2 = DataBuffer(2)
            byte3 = DataBuffer(3)

            ReadDeviceInfoBytes = 0
        End Function

        ''' <summary>
        ''' Sends command 3 with the four value bytes at report positions 2 to 5. Success only means
        ''' the report was accepted, since no reply is read.
        ''' </summary>
        Private Function WriteSettingBytes3(byte0 As Byte, byte1 As Byte, byte2 As Byte, byte3 As Byte, devicePath As String) As Integer
            Dim DataBuffer(25) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            DataBuffer(1) = &H3
            DataBuffer(2) = byte0
            DataBuffer(3) = byte1
            DataBuffer(4) = byte2
            DataBuffer(5) = byte3

            If Not (SetFeatureReport(DeviceHandle, DataBuffer, 5)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)

            WriteSettingBytes3 = 0
        End Function

        ''' <summary>
        ''' Same framing as WriteSettingBytes3, with command byte 4.
        ''' </summary>
        Private Function WriteSettingBytes4(byte0 As Byte, byte1 As Byte, byte2 As Byte, byte3 As Byte, devicePath As String) As Integer
            Dim DataBuffer(25) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            DataBuffer(1) = &H4
            DataBuffer(2) = byte0
            DataBuffer(3) = byte1
            DataBuffer(4) = byte2
            DataBuffer(5) = byte3

            If Not (SetFeatureReport(DeviceHandle, DataBuffer, 5)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)

            WriteSettingBytes4 = 0
        End Function

        ''' <summary>
        ''' Sends command 1 and returns the first byte of the following feature read in status. -93
        ''' covers both a failed send and a failed read.
        ''' </summary>
        Private Function ReadStatusCommand1(ByRef status As Short, devicePath As String) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            OutputReportBuffer(1) = &H1

            'Send the Output report to the device
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)

            status = InputReportBuffer(0)
            ReadStatusCommand1 = 0
        End Function

        ''' <summary>
        ''' Sends command 2, reads eight bytes and decodes them as two big-endian 32-bit values. The
        ''' Integer staging array lets the bytes be shifted by up to 24 bits without Byte overflow.
        ''' Example: bytes 00 00 01 02 give value1 = 258.
        ''' </summary>
        Private Function ReadCommand2Data(ByRef value1 As Integer, ByRef value2 As Integer, devicePath As String) As Integer
            Dim InputReportBuffer(8) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportData(25) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            OutputReportBuffer(1) = &H2

            'Send the Output report to the device
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportData, 8)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            InputReportBuffer(0) = InputReportData(0)
            InputReportBuffer(1) = InputReportData(1)
            InputReportBuffer(2) = InputReportData(2)
            InputReportBuffer(3) = InputReportData(3)
            InputReportBuffer(4) = InputReportData(4)
            InputReportBuffer(5) = InputReportData(5)
            InputReportBuffer(6) = InputReportData(6)
            InputReportBuffer(7) = InputReportData(7)
            ' Byte 0 is the most significant here, the opposite byte order to ReadDeviceInfoInt.
            value1 = InputReportBuffer(3) Or InputReportBuffer(2) << 8 Or InputReportBuffer(1) << 16 Or InputReportBuffer(0) << 24
            value2 = InputReportBuffer(7) Or InputReportBuffer(6) << 8 Or InputReportBuffer(5) << 16 Or InputReportBuffer(4) << 24
            ReadCommand2Data = 0
        End Function

        ''' <summary>
        ''' Reads count bytes of device storage starting at address into buffer at bufferOffset,
        ''' authorizing with the 8-byte pin. Reply byte 0 must be 0, otherwise -83; the data follows
        ''' from reply byte 1. Other results: -92 if the device cannot be opened, -93 if the send
        ''' fails, -94 if the read fails.
        ''' </summary>
        Private Function ReadBlock(ByRef buffer() As Byte, address As Short, count As Short, ByRef pin() As Byte, devicePath As String, bufferOffset As Short) As Integer
            Dim OutputReportBuffer(512) As Byte
            Dim InputReportData(512) As Byte
            Dim DeviceHandle As IntPtr
            Dim temp2 As Short
            Dim temp1 As Short
            Dim x As Short
            Dim y As Short

            ' address must be 0 to 495, count at most 255 and address+count at most 495, giving
            ' -81, -87 and -88 respectively.
            If address > 495 Or address < 0 Then
                Return -81
            End If

            If count > 255 Then
                Return -87
            End If

            If count + address > 495 Then
                Return -88
            End If

            ' The address goes out as two bytes, the high part doubled and the low byte. Example:
            ' address 300 is sent as 2 and 44.
            temp1 = address >> 8
            temp2 = address

            temp1 = temp1 * 2
            temp2 = (temp2 And 255)

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            OutputReportBuffer(1) = &H12
            OutputReportBuffer(2) = temp1
            OutputReportBuffer(3) = temp2
            OutputReportBuffer(4) = count
            For x = 0 To 7
                OutputReportBuffer(5 + x) = pin(x)
            Next x
            ' 13 covers the command, the two address bytes, the count and the 8 pin bytes at
            ' positions 1 to 12.
            If Not SetFeatureReport(DeviceHandle, OutputReportBuffer, 8 + 5) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            ' Asking for count+1 bytes covers the status byte plus the data.
            If Not GetFeatureReport(CType(DeviceHandle, Integer), InputReportData, count + 1) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            If InputReportData(0) <> 0 Then
                Return -83
            End If
            For y = 0 To count - 1
                buffer(y + bufferOffset) = InputReportData(y + 1)
            Next y
            Return 0
        End Function

        ''' <summary>
        ''' Writes count bytes from buffer at bufferOffset to storage at address with command 0x13.
        ''' The pin occupies positions 5 to 12 and the data starts at 13. Reply byte 0 must be 0,
        ''' otherwise -82.
        ''' </summary>
        Private Function WriteBlock(ByRef buffer() As Byte, address As Short, count As Short, ByRef pin() As Byte, devicePath As String, bufferOffset As Short) As Integer
            Dim OutputReportData(512) As Byte
            Dim InputReportData(512) As Byte
            Dim DeviceHandle As IntPtr
            Dim temp2 As Short
            Dim temp1 As Short
            Dim x As Short
            Dim y As Short

            If count > 255 Then
                Return -87
            End If

            ' This bound lets address+count-1 reach 512, wider than the 495 the public block
            ' routines enforce. That wider range is how WriteBlock496 and WriteBlock504 reach
            ' storage above 495.
            If address + count - 1 > 512 Or address < 0 Then
                Return -81
            End If

            temp1 = address >> 8
            temp2 = address

            temp1 = temp1 * 2
            temp2 = temp2 And 255

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            OutputReportData(1) = &H13
            OutputReportData(2) = temp1
            OutputReportData(3) = temp2
            OutputReportData(4) = count

            For x = 0 To 7
                OutputReportData(5 + x) = pin(x)
            Next x

            For y = 0 To count - 1
                OutputReportData(13 + y) = buffer(y + bufferOffset)
            Next y

            ' The report length grows with count, so the device's feature report must be long
            ' enough to carry 13+count bytes. The block routines size chunks from that length for
            ' this reason.
            If Not SetFeatureReport(DeviceHandle, OutputReportData, 13 + count) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not GetFeatureReport(CType(DeviceHandle, Integer), InputReportData, 2) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            If InputReportData(0) <> 0 Then
                Return -82
            End If

            WriteBlock = 0
        End Function

        ''' <summary>
        ''' Sends 8 bytes of input, starting at offset, with command 8, and writes the first 8 reply
        ''' bytes to output at the same offset. Reply byte 8 must be 0x55, otherwise -20.
        ''' </summary>
        Private Function TransformCommand8(ByRef input() As Byte, ByRef output() As Byte, devicePath As String, offset As Short) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim x As Short

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            OutputReportBuffer(1) = &H8
            For x = 2 To 9
                OutputReportBuffer(x) = input(x - 2 + offset)
            Next x

            'Send the Output report to the device
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 9)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 9)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            ' output is written before byte 8 is checked, so it is already overwritten when -20 is
            ' returned.
            For x = 0 To 7
                output(x + offset) = InputReportBuffer(x)
            Next x
            If InputReportBuffer(8) <> &H55 Then
                Return -20
            End If
            TransformCommand8 = 0
        End Function

        ''' <summary>
        ''' Sends one 8-byte half of a key, taken from keyBytes at offset, with command 9 and the
        ''' part number in byte 2. Reply byte 0 must be 0, otherwise -82.
        ''' </summary>
        Private Function WriteKeyCommand9(ByRef keyBytes() As Byte, part As Byte, devicePath As String, offset As Short) As Integer
            Dim OutputReportBuffer(30) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim x As Short

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            OutputReportBuffer(1) = &H9
            OutputReportBuffer(2) = part

            For x = 0 To 7
                OutputReportBuffer(3 + x) = keyBytes(x + offset)
            Next x

            'Send the Output report
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 11)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 2)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            If InputReportBuffer(0) <> 0 Then
                Return -82
            End If

            WriteKeyCommand9 = 0
        End Function

        ''' <summary>
        ''' Combines the four info bytes little-endian, first byte lowest. value is assigned even
        ''' when the read fails, from bytes left at 0, so callers must check the return code.
        ''' Example: bytes 04 03 02 01 give 0x01020304.
        ''' </summary>
        Private Function ReadDeviceInfoInt(ByRef value As Integer, devicePath As String) As Integer
            Dim l1 As Byte, l2 As Byte, l3 As Byte, l4 As Byte
            ReadDeviceInfoInt = ReadDeviceInfoBytes(l1, l2, l3, l4, devicePath)
            value = CInt(l1) Or CInt(l2) << 8 Or CInt(l3) << 16 Or CInt(l4) << 24
        End Function

        ''' <summary>
        ''' Splits value into four bytes, lowest first, the order ReadDeviceInfoInt reassembles.
        ''' Example: 0x01020304 gives 04, 03, 02, 01.
        ''' </summary>
        Private Function WriteSettingCommand3(value As Integer, devicePath As String) As Integer
            Dim l1 As Byte, l2 As Byte, l3 As Byte, l4 As Byte
            l1 = value And &HFF
            l2 = (value >> 8) And &HFF
            l3 = (value >> 16) And &HFF
            l4 = (value >> 24) And &HFF
            WriteSettingCommand3 = WriteSettingBytes3(l1, l2, l3, l4, devicePath)
        End Function

        ''' <summary>
        ''' Same split as WriteSettingCommand3, sent with command 4.
        ''' </summary>
        Private Function WriteSettingCommand4(value As Integer, devicePath As String) As Integer
            Dim l1 As Byte, l2 As Byte, l3 As Byte, l4 As Byte
            l1 = value And &HFF
            l2 = (value >> 8) And &HFF
            l3 = (value >> 16) And &HFF
            l4 = (value >> 24) And &HFF
            WriteSettingCommand4 = WriteSettingBytes4(l1, l2, l3, l4, devicePath)
        End Function

        ''' <summary>
        ''' Serializes the command across threads and processes with a named semaphore of maximum
        ''' count 1. Creating it opens the existing object when another caller already made it, and
        ''' the wait has no timeout. The semaphore is released and its handle closed after the
        ''' command. The other lock-taking wrappers follow the same pattern. None may call another
        ''' while holding the lock: the semaphore is not re-entrant, so the inner wait would block
        ''' forever.
        ''' </summary>
        Public Function ReadStatusCommand1Locked(ByRef status As Short, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = ReadStatusCommand1(status, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        Public Function ReadCommand2DataLocked(ByRef value1 As Integer, ByRef value2 As Integer, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = ReadCommand2Data(value1, value2, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        Public Function ReadDeviceInfoIntLocked(ByRef value As Integer, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = ReadDeviceInfoInt(value, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Command-3 write under the lock without a read-back; WriteSettingCommand3Locked adds the
        ''' read-back.
        ''' </summary>
        Public Function WriteCommand3IntLocked(value As Integer, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = WriteSettingCommand3(value, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Writes count bytes from buffer(0..) to storage at address in report-sized chunks,
        ''' aligned after the first chunk. If any chunk fails, the lock is released and the whole
        ''' original range is rewritten one byte at a time. Example with a chunk size of 8, address
        ''' 5 and count 20: writes of 3 bytes at 5, 8 at 8, 8 at 16 and 1 at 24, taken from buffer
        ''' offsets 0, 3, 11 and 19.
        ''' </summary>
        Public Function WriteBlocksLocked(ByRef buffer() As Byte, address As Short, count As Short, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim hLock As IntPtr
            Dim PIN As Byte() = New Byte(8) {}
            Dim y As Integer
            Dim PinLen As Integer
            ' Checked before any device access: the range must end by 495.
            If address + count - 1 > 495 Or address < 0 Then
                Return -81
            End If
            y = GetDeviceFeatureLength(devicePath, PinLen)

            ' A feature length below 100 is replaced by 16. Eight is then removed for the pin
            ' carried in each write report. Example: a 64-byte report gives 59, then 16, then 8
            ' data bytes per chunk; a 256-byte report gives 251, then 243.
            If PinLen < 100 Then
                PinLen = 16
            End If
            PinLen = PinLen - 8

            ' Checked after the length adjustment but before any pin or lock work, so a failed
            ' open returns its code directly.
            If Not y = 0 Then
                Return y
            End If

            BuildPinBytes(pinHigh, pinLow, PIN)

            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            ' pageOffset is the position of address within its chunk. firstCount tops up to the
            ' next chunk boundary and is capped at count.
            Dim pageOffset As Short = address Mod PinLen
            Dim firstCount As Short = PinLen - pageOffset
            If firstCount > count Then firstCount = count

            If (firstCount > 0) Then
                Dim i As Short
                ' firstCount never exceeds PinLen, so this loop runs only when the start is
                ' aligned and at least a full chunk is written. Afterwards i is 1 or 0, which the
                ' remainder test below relies on.
                For i = 0 To ((firstCount \ PinLen) - 1)
                    y = WriteBlock(buffer, address + (i * PinLen), PinLen, PIN, devicePath, PinLen * i)
                    If Not y = 0 Then
                        ' The lock is released before falling back because WriteBlockBytesSingly
                        ' takes the same semaphore again for each byte.
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        Return WriteBlockBytesSingly(buffer, address, count, pinHigh, pinLow, devicePath)
                    End If
                Next

                ' The remainder of the first part, when the start was not aligned or count is
                ' smaller than a chunk.
                If (firstCount - (PinLen * i) > 0) Then
                    y = WriteBlock(buffer, address + (i * PinLen), firstCount - (PinLen * i), PIN, devicePath, PinLen * i)
                    If Not y = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        Return WriteBlockBytesSingly(buffer, address, count, pinHigh, pinLow, devicePath)
                    End If
                End If
            End If

            ' Advances past the first part; buffer offsets for the rest start at firstCount.
            count = count - firstCount
            address = address + firstCount

            Dim k As Short
            If (count > 0) Then
                ' Full aligned chunks; afterwards k holds the number written, which the remainder
                ' test uses.
                For k = 0 To ((count \ PinLen) - 1)
                    y = WriteBlock(buffer, address + (k * PinLen), PinLen, PIN, devicePath, firstCount + (PinLen * k))
                    If Not y = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        ' address and count were already advanced, so firstCount is undone to
                        ' retry from the original start.
                        Return WriteBlockBytesSingly(buffer, address - firstCount, count + firstCount, pinHigh, pinLow, devicePath)
                    End If
                Next
                If (count - (PinLen * k) > 0) Then
                    y = WriteBlock(buffer, address + (k * PinLen), count - (PinLen * k), PIN, devicePath, firstCount + (PinLen * k))
                    If Not y = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        Return WriteBlockBytesSingly(buffer, address - firstCount, count + firstCount, pinHigh, pinLow, devicePath)
                    End If
                End If
            End If

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            ' y holds 0 from the last successful write, or from the length query when count is 0.
            Return y
        End Function

        ''' <summary>
        ''' Reads count bytes from address into buffer in chunks of the device's feature length
        ''' minus 5 (16 when that is below 100). Unlike writes, nothing is deducted for the pin and
        ''' the chunks are not aligned: full chunks come first, then the remainder. A failure
        ''' releases the lock and falls back to per-byte reads of the whole range. Example with
        ''' chunk 16, address 10 and count 40: reads of 16 at 10, 16 at 26 and 8 at 42.
        ''' </summary>
        Public Function ReadBlocksLocked(ByRef buffer() As Byte, address As Short, count As Short, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim hLock As IntPtr
            Dim PIN As Byte() = New Byte(8) {}
            Dim y As Integer
            Dim PinLen As Integer

            If address + count - 1 > 495 Or address < 0 Then
                Return -81
            End If
            y = GetDeviceFeatureLength(devicePath, PinLen)

            If PinLen < 100 Then
                PinLen = 16
            End If
            If Not y = 0 Then
                Return y
            End If

            BuildPinBytes(pinHigh, pinLow, PIN)

            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)

            Dim i As Short
            For i = 0 To (count \ PinLen) - 1
                y = ReadBlock(buffer, address + (i * PinLen), PinLen, PIN, devicePath, PinLen * i)
                If Not y = 0 Then
                    ReleaseSemaphore(hLock, 1, 0)
                    CloseHandle(hLock)
                    Return ReadBlockBytesSingly(buffer, address, count, pinHigh, pinLow, devicePath)
                End If
            Next

            ' After the loop i is the number of full chunks read, so this covers the remaining
            ' bytes from buffer offset PinLen*i.
            If (count - (PinLen * i) > 0) Then
                y = ReadBlock(buffer, address + (i * PinLen), count - (PinLen * i), PIN, devicePath, PinLen * i)
                If Not y = 0 Then
                    ReleaseSemaphore(hLock, 1, 0)
                    CloseHandle(hLock)
                    Return ReadBlockBytesSingly(buffer, address, count, pinHigh, pinLow, devicePath)
                End If
            End If

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return y
        End Function

        Public Function FindDeviceByProductIdLocked(startIndex As Short, writeValue As Integer, expectedValue As Integer, ByRef devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = FindDeviceByProductId(startIndex, writeValue, expectedValue, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        Public Function GetDevicePathByIndexLocked(index As Short, ByRef devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = GetDevicePathByIndex(index, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        Public Function WriteCommand4IntLocked(value As Integer, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = WriteSettingCommand4(value, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Prepends the resource padding string once for each character hexText is short of 8.
        ''' Input of 8 or more characters is returned unchanged.
        ''' </summary>
        Private Function PadHex(ByVal hexText As String) As String
            Dim i As Short
            For i = Len(hexText) To 7
                hexText = ResourceStrings3.StringTable.Get(&H648) + hexText
            Next i
            Return hexText
        End Function

        ''' <summary>
        ''' Builds the 8-byte pin. Both strings are padded to 8 characters; the first four
        ''' two-character pairs of highHex fill pin(0..3) and those of lowHex fill pin(4..7).
        ''' Characters after the eighth are ignored.
        ''' </summary>
        Private Sub BuildPinBytes(highHex As String, lowHex As String, ByRef pin() As Byte)
            Dim i As Short
            highHex = PadHex(highHex)
            lowHex = PadHex(lowHex)
            For i = 0 To 3
                pin(i) = HexToInt(Mid(highHex, 1 + i * 2, 2))
            Next i
            For i = 0 To 3
                pin(i + 4) = HexToInt(Mid(lowHex, 1 + i * 2, 2))
            Next i
        End Sub

        ''' <summary>
        ''' Checks address 0 to 495 and builds the pin before taking the lock, then reads one byte
        ''' through ReadByteCommand16. ReadBytesSingly and ReadBlockBytesSingly call this per byte,
        ''' so each byte takes and releases the lock.
        ''' </summary>
        Public Function ReadCommand16Byte(ByRef value As Byte, address As Integer, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim PIN As Byte() = New Byte(8) {}

            If address > 495 Or address < 0 Then
                Return -81
            End If
            BuildPinBytes(pinHigh, pinLow, PIN)

            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim y As Integer
            y = ReadByteCommand16(value, address, PIN, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return y
        End Function

        ''' <summary>
        ''' Reads one storage byte with command 0x10. Addresses above 255 switch the flag byte from
        ''' 0x80 to 0xA0 and send address-256; for example 300 goes out as flag A0 with 44. The
        ''' address is sent in both bytes 3 and 4. Reply byte 0 must be 0x53, otherwise -83, and
        ''' byte 1 holds the value.
        ''' </summary>
        Private Function ReadByteCommand16(ByRef value As Byte, address As Short, ByRef pin() As Byte, devicePath As String) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim i As Short
            Dim flags As Byte
            If address > 495 Or address < 0 Then
                Return -81
            End If
            flags = &H80
            If address > 255 Then
                flags = &HA0
                address = address - 256
            End If

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            OutputReportBuffer(1) = &H10
            OutputReportBuffer(2) = flags
            OutputReportBuffer(3) = address
            OutputReportBuffer(4) = address
            For i = 0 To 7
                OutputReportBuffer(5 + i) = pin(i)
            Next i
            If Not SetFeatureReport(DeviceHandle, OutputReportBuffer, 8 + 5) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            If Not GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 2) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            If InputReportBuffer(0) <> &H53 Then
                Return -83
            End If
            value = InputReportBuffer(1)

            Return 0
        End Function

        ''' <summary>
        ''' Checks address 0 to 495 and builds the pin, then writes one byte through
        ''' WriteByteCommand17 under the lock.
        ''' </summary>
        Public Function WriteCommand17Byte(value As Byte, address As Integer, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim Pin_N As Byte() = New Byte(8) {}
            Dim y As Integer
            If address > 495 Or address < 0 Then
                Return -81
            End If
            BuildPinBytes(pinHigh, pinLow, Pin_N)

            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            y = WriteByteCommand17(value, address, Pin_N, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return y
        End Function

        ''' <summary>
        ''' Writes one byte with command 0x11. Above 255 the flag becomes 0x60 and address-256 is
        ''' sent, so 260 goes out as 60 and 4. This routine itself accepts addresses up to 511.
        ''' </summary>
        Private Function WriteByteCommand17(value As Byte, address As Short, ByRef pin() As Byte, devicePath As String) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim i As Short
            Dim flags As Byte

            If address > 511 Or address < 0 Then
                Return -81
            End If

            flags = &H40
            If address > 255 Then
                flags = &H60
                address = address - 256
            End If

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            OutputReportBuffer(1) = &H11
            OutputReportBuffer(2) = flags
            OutputReportBuffer(3) = address
            OutputReportBuffer(4) = value
            For i = 0 To 7
                OutputReportBuffer(5 + i) = pin(i)
            Next i
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 8 + 5)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 2)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            ' Success is signalled by reply byte 1 being 1, not by byte 0 as in the block
            ' commands.
            If (InputReportBuffer(1) <> 1) Then
                Return -82
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Writes the 8 bytes built from newHigh/newLow to storage address 496, authorizing with
        ''' the 8 bytes built from pinHigh/pinLow. Addresses 496 to 503 lie above the 495 limit that
        ''' the general read and write routines reject beyond, so they are reached here through
        ''' WriteBlock's wider bound.
        ''' </summary>
        Public Function WriteBlock496(pinHigh As String, pinLow As String, newHigh As String, newLow As String, devicePath As String) As Integer
            Dim ByteKey1(8) As Byte
            Dim Pin_N As Byte() = New Byte(8) {}
            Dim tmpPos As Short
            BuildPinBytes(pinHigh, pinLow, ByteKey1)
            BuildPinBytes(newHigh, newLow, Pin_N)
            tmpPos = 496
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim j As Integer
            j = WriteBlock(Pin_N, tmpPos, 8, ByteKey1, devicePath, 0)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        ''' <summary>
        ''' Same as WriteBlock496 but for addresses 504 to 511, the top of WriteBlock's range.
        ''' </summary>
        Public Function WriteBlock504(pinHigh As String, pinLow As String, newHigh As String, newLow As String, devicePath As String) As Integer
            Dim ByteKey1(8) As Byte
            Dim Pin_N As Byte() = New Byte(8) {}
            Dim tmpPos As Short
            BuildPinBytes(pinHigh, pinLow, ByteKey1)
            BuildPinBytes(newHigh, newLow, Pin_N)
            tmpPos = 504

            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim j As Integer
            j = WriteBlock(Pin_N, tmpPos, 8, ByteKey1, devicePath, 0)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        ''' <summary>
        ''' Writes the ANSI bytes of text, without a terminator, to storage at address, chunked and
        ''' aligned exactly as in WriteBlocksLocked. text is copied as characters; no hex parsing
        ''' happens. If address+length exceeds 495, -47 is returned before the lock is taken. A
        ''' failed chunk falls back to WriteStringBytesSingly over the whole text.
        ''' </summary>
        Public Function WriteBlocksHexLocked(text As String, address As Short, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim Key1(8) As Byte
            Dim ByteData() As Byte
            Dim DataLen As Short
            Dim hLock As IntPtr
            Dim My_PinLen As Integer
            Dim tmppos As Short
            Dim PinResult As Integer
            Dim MyLen As Short

            If address < 0 Then
                Return -81
            End If

            PinResult = GetDeviceFeatureLength(devicePath, My_PinLen)

            If My_PinLen < 100 Then
                My_PinLen = 16
            End If
            My_PinLen = My_PinLen - 8

            If Not PinResult = 0 Then
                Return PinResult
            End If

            BuildPinBytes(pinHigh, pinLow, Key1)

            ' lstrlenA counts ANSI bytes, matching what CopyStringToBytes copies. ByteData gets
            ' one spare zero byte.
            DataLen = lstrlenA(text)
            ReDim ByteData(DataLen)
            CopyStringToBytes(ByteData, text, DataLen)

            MyLen = address + DataLen
            If MyLen > 495 Then
                Return -47
            End If

            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim pageOffset As Short = address Mod My_PinLen

            tmppos = My_PinLen - pageOffset
            If tmppos > DataLen Then tmppos = DataLen

            If (tmppos > 0) Then
                Dim i As Short

                For i = 0 To ((tmppos \ My_PinLen) - 1)
                    PinResult = WriteBlock(ByteData, address + (i * My_PinLen), My_PinLen, Key1, devicePath, My_PinLen * i)
                    If Not PinResult = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        Return WriteStringBytesSingly(text, address, pinHigh, pinLow, devicePath)
                    End If
                Next

                If (tmppos - (My_PinLen * i) > 0) Then
                    PinResult = WriteBlock(ByteData, address + (i * My_PinLen), tmppos - (My_PinLen * i), Key1, devicePath, My_PinLen * i)
                    If Not PinResult = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        Return WriteStringBytesSingly(text, address, pinHigh, pinLow, devicePath)
                    End If
                End If
            End If

            DataLen = DataLen - tmppos
            address = address + tmppos
            If (DataLen > 0) Then
                Dim k As Short
                For k = 0 To ((DataLen \ My_PinLen) - 1)
                    PinResult = WriteBlock(ByteData, address + (k * My_PinLen), My_PinLen, Key1, devicePath, tmppos + (My_PinLen * k))
                    If Not PinResult = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        ' address was advanced by tmppos, so subtracting it restores the original
                        ' start for the per-byte retry.
                        Return WriteStringBytesSingly(text, address - tmppos, pinHigh, pinLow, devicePath)
                    End If
                Next
                If (DataLen - (My_PinLen * k) > 0) Then
                    PinResult = WriteBlock(ByteData, address + (k * My_PinLen), DataLen - (My_PinLen * k), Key1, devicePath, tmppos + (My_PinLen * k))
                    If Not PinResult = 0 Then
                        ReleaseSemaphore(hLock, 1, 0)
                        CloseHandle(hLock)
                        Return WriteStringBytesSingly(text, address - tmppos, pinHigh, pinLow, devicePath)
                    End If
                End If
            End If

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return PinResult
        End Function

        ''' <summary>
        ''' Reads length bytes from address in chunks, as ReadBlocksLocked does, and returns them as
        ''' text through an ANSI copy into a StringBuilder, so text ends at the first zero byte
        ''' read. If address+length exceeds 495, -47 is returned. A failed chunk falls back to
        ''' ReadBytesSingly.
        ''' </summary>
        Public Function ReadBlocksHex(ByRef text As String, address As Short, length As Integer, pinHigh As String, pinLow As String, devicePath As String) As Short
            Dim Key1(8) As Byte
            Dim hLock As IntPtr
            Dim ByteData(length) As Byte
            BuildPinBytes(pinHigh, pinLow, Key1)

            Dim MyLen As Short
            Dim PinResult As Integer
            Dim i As Short
            Dim x As Short
            Dim My_PinLen As Integer

            If address < 0 Then
                Return -81
            End If

            PinResult = GetDeviceFeatureLength(devicePath, My_PinLen)

            If My_PinLen < 100 Then
                My_PinLen = 16
            End If
            If Not PinResult = 0 Then
                Return PinResult
            End If

            MyLen = address + length
            If MyLen > 495 Then
                Return -47
            End If

            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)

            For i = 0 To (length \ My_PinLen) - 1
                PinResult = ReadBlock(ByteData, address + (i * My_PinLen), My_PinLen, Key1, devicePath, i * My_PinLen)
                If Not PinResult = 0 Then
                    ReleaseSemaphore(hLock, 1, 0)
                    CloseHandle(hLock)
                    Return ReadBytesSingly(text, address, length, pinHigh, pinLow, devicePath)
                End If
            Next i

            If (length - (My_PinLen * i) > 0) Then
                PinResult = ReadBlock(ByteData, address + (i * My_PinLen), length - (My_PinLen * i), Key1, devicePath, My_PinLen * i)
                If Not PinResult = 0 Then
                    ReleaseSemaphore(hLock, 1, 0)
                    CloseHandle(hLock)
                    Return ReadBytesSingly(text, address, length, pinHigh, pinLow, devicePath)
                End If
            End If

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            ' The builder is prefilled with length characters so its marshaled buffer can receive
            ' all length bytes.
            Dim x1 As New StringBuilder("", length)
            For x = 1 To length
                x1.Append(0)
            Next
            CopyBytesToStringBuilder(x1, ByteData, length)
            text = x1.ToString
            Return PinResult
        End Function

        ''' <summary>
        ''' Parses keyHex into bytes and sends them as two command-9 halves under one hold of the
        ''' lock. Part 0, from bytes 8 to 15, goes first; part 1, from bytes 0 to 7, is sent only if
        ''' the first succeeded. keyHex must supply at least 16 bytes.
        ''' </summary>
        Public Function WriteCommand9Hex(keyHex As String, devicePath As String) As Integer
            Dim Temp As Byte() = Nothing
            Dim hLock As IntPtr
            Dim j As Integer
            HexToBytes(keyHex, Temp)

            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)

            j = WriteKeyCommand9(Temp, 0, devicePath, 8)
            If j = 0 Then
                j = WriteKeyCommand9(Temp, 1, devicePath, 0)
            End If
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        ''' <summary>
        ''' Runs a single command-8 transform of the first 8 bytes of input into output under the
        ''' lock.
        ''' </summary>
        Public Function ReadCommand8Locked(ByRef input() As Byte, ByRef output() As Byte, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = TransformCommand8(input, output, devicePath, 0)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Sends the ANSI bytes of text plus its terminator through the device's command-8
        ''' transform in 8-byte blocks, stopping at the first failing block. Every buffer byte is
        ''' formatted with the resource format string. As in EncryptHex only whole blocks are sent,
        ''' so trailing bytes, and any blocks after a failure, come out as copied plaintext.
        ''' Example: a 10-character text gives 11 bytes, and only bytes 0 to 7 are transformed.
        ''' </summary>
        Public Function ReadCommand8Hex(text As String, ByRef resultHex As String, devicePath As String) As Integer
            Dim j As Integer
            Dim iLen As Integer
            iLen = (lstrlenA(text) + 1)
            Dim tLen As Integer
            tLen = iLen
            If iLen < 8 Then
                iLen = 8
            End If

            Dim tmpdata() As Byte
            ReDim tmpdata(iLen)
            Dim tmpSrc() As Byte
            ReDim tmpSrc(iLen)
            CopyStringToBytes(tmpdata, text, tLen)
            tmpdata.CopyTo(tmpSrc, 0)
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim i As Integer
            For i = 0 To iLen - 8 Step 8
                j = TransformCommand8(tmpdata, tmpSrc, devicePath, i)
                If Not j = 0 Then
                    Exit For
                End If
            Next i

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)

            resultHex = ""
            ' Formatting runs whatever j is, so on failure the string still holds every byte,
            ' transformed or not.
            For i = 0 To iLen - 1
                resultHex = resultHex + tmpSrc(i).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next i
            Return j
        End Function

        ''' <summary>
        ''' Writes value with command 3 and, only on success, reads the four info bytes back into
        ''' result. Both happen under one hold of the lock, so no other caller can come between the
        ''' write and the read.
        ''' </summary>
        Public Function WriteSettingCommand3Locked(value As Integer, ByRef result As Integer, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim i As Integer
            i = WriteSettingCommand3(value, devicePath)
            If Not i = 0 Then
                ReleaseSemaphore(hLock, 1, 0)
                CloseHandle(hLock)
                Return i
            End If
            Dim j As Integer
            j = ReadDeviceInfoInt(result, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        ''' <summary>
        ''' Same as WriteSettingCommand3Locked, using command 4 for the write.
        ''' </summary>
        Public Function WriteSettingCommand4Locked(value As Integer, ByRef result As Integer, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim i As Integer
            i = WriteSettingCommand4(value, devicePath)
            If Not i = 0 Then
                ReleaseSemaphore(hLock, 1, 0)
                CloseHandle(hLock)
                Return i
            End If
            Dim j As Integer
            j = ReadDeviceInfoInt(result, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        Public Function SendCommand32Locked(devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = SendCommand32(devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Sends command 32 with no payload. Reply byte 0 must be 0, otherwise -82.
        ''' </summary>
        Private Function SendCommand32(devicePath As String) As Integer
            Dim CMD_C As Byte() = New Byte(25) {}
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            CMD_C(1) = 32
            If Not SetFeatureReport(DeviceHandle, CMD_C, 2) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 2)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            CloseHandle(DeviceHandle)
            If InputReportBuffer(0) <> 0 Then
                Return -82
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Same two-half key send as WriteCommand9Hex, using command 13 (0x0D).
        ''' </summary>
        Public Function WriteCommand13Hex(keyHex As String, devicePath As String) As Integer
            Dim Temp As Byte() = Nothing
            Dim f3ContU As Integer
            HexToBytes(keyHex, Temp)

            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            f3ContU = WriteKeyCommand13(Temp, 0, devicePath, 8)
            If f3ContU = 0 Then
                f3ContU = WriteKeyCommand13(Temp, 1, devicePath, 0)
            End If
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return f3ContU
        End Function

        Public Function WriteCommand12BlockLocked(ByRef input() As Byte, ByRef output() As Byte, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = TransformCommand12(input, output, devicePath, 0)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Same block loop and output formatting as ReadCommand8Hex, using the command-12
        ''' transform.
        ''' </summary>
        Public Function WriteCommand12Hex(text As String, ByRef resultHex As String, devicePath As String) As Integer
            Dim j As Integer
            Dim iLen As Integer
            iLen = (lstrlenA(text) + 1)
            Dim tLen As Integer
            tLen = iLen
            If iLen < 8 Then
                iLen = 8
            End If

            Dim tmpdata() As Byte
            ReDim tmpdata(iLen)
            Dim tmpSrc() As Byte
            ReDim tmpSrc(iLen)
            CopyStringToBytes(tmpdata, text, tLen)
            tmpdata.CopyTo(tmpSrc, 0)
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim i As Integer
            For i = 0 To iLen - 8 Step 8
                j = TransformCommand12(tmpdata, tmpSrc, devicePath, i)
                If Not j = 0 Then
                    Exit For
                End If
            Next i

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)

            resultHex = ""
            For i = 0 To iLen - 1
                resultHex = resultHex + tmpSrc(i).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next i
            Return j
        End Function

        Public Function ReadCommand5Locked(ByRef status As Short, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = ReadCommand5(status, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Same framing and 0x55 check as TransformCommand8, with command byte 0x0C.
        ''' </summary>
        Private Function TransformCommand12(ByRef input() As Byte, ByRef output() As Byte, devicePath As String, offset As Short) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim x As Short
            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            OutputReportBuffer(1) = &HC
            For x = 2 To 9
                OutputReportBuffer(x) = input(x - 2 + offset)
            Next x

            'Send the Output report to the device
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 9)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 9)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            For x = 0 To 7
                output(x + offset) = InputReportBuffer(x)
            Next x
            If InputReportBuffer(8) <> &H55 Then
                Return -20
            End If
            TransformCommand12 = 0
        End Function

        ''' <summary>
        ''' Same as WriteKeyCommand9, with command byte 0x0D.
        ''' </summary>
        Private Function WriteKeyCommand13(ByRef keyBytes() As Byte, part As Byte, devicePath As String, offset As Short) As Integer
            Dim OutputReportBuffer(30) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim x As Short

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            OutputReportBuffer(1) = &HD
            OutputReportBuffer(2) = part

            For x = 0 To 7
                OutputReportBuffer(3 + x) = keyBytes(x + offset)
            Next x

            'Send the Output report
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 11)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 2)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            If InputReportBuffer(0) <> 0 Then
                Return -82
            End If

            WriteKeyCommand13 = 0
        End Function

        ''' <summary>
        ''' Sends command 5 and returns reply byte 0 in status without checking its value.
        ''' </summary>
        Private Function ReadCommand5(ByRef status As Short, devicePath As String) As Integer
            Dim OutputReportBuffer(25) As Byte
            Dim InputReportBuffer(25) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            OutputReportBuffer(1) = &H5

            'Send the Output report to the device
            If Not (SetFeatureReport(DeviceHandle, OutputReportBuffer, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            'Read the Input report buffer
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)

            status = InputReportBuffer(0)
            ReadCommand5 = 0
        End Function

        ''' <summary>
        ''' Sends command 0x55 with byte 2 set to 0 when enabled and FF otherwise. Reply byte 0 must
        ''' be 0, otherwise -82.
        ''' </summary>
        Private Function WriteFlagCommand85(ByVal enabled As Boolean, devicePath As String) As Integer
            Dim DeviceHandle As IntPtr
            Dim CMD_C As Byte() = New Byte(25) {}
            Dim InputReportBuffer(25) As Byte
            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            CMD_C(1) = &H55

            If enabled Then
                CMD_C(2) = &H0
            Else
                CMD_C(2) = &HFF
            End If

            If Not (SetFeatureReport(DeviceHandle, CMD_C, 3)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            CloseHandle(DeviceHandle)

            If InputReportBuffer(0) <> 0 Then
                Return -82
            End If
            Return 0
        End Function

        Public Function WriteFlagCommand85Locked(ByVal enabled As Boolean, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = WriteFlagCommand85(enabled, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Sends command 0x56 with byte 2 left 0. Reply byte 0 must be 0, otherwise -82.
        ''' </summary>
        Private Function WriteCommand86(devicePath As String) As Integer
            Dim DeviceHandle As IntPtr
            Dim CMD_C As Byte() = New Byte(25) {}
            Dim InputReportBuffer(25) As Byte
            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            CMD_C(1) = &H56
            If Not SetFeatureReport(DeviceHandle, CMD_C, 3) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            If Not GetFeatureReport(CType(DeviceHandle, Integer), InputReportBuffer, 1) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            If InputReportBuffer(0) <> 0 Then
                Return -82
            End If
            Return 0
        End Function

        Public Function WriteCommand86Locked(devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = WriteCommand86(devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Returns in length the device's feature report length minus 5, the figure the chunked
        ''' routines start from. Returns -93 if the preparsed data or the capabilities cannot be
        ''' obtained, freeing the preparsed data when it was obtained. Example: a 64-byte feature
        ''' report gives 59.
        ''' </summary>
        Private Function GetFeatureLength(deviceHandle As Long, ByRef length As Integer) As Integer
            Dim caps As New HidCapabilities
            Dim preparsed As Long
            Dim Rtn As Integer = -93
            If Not (HidD_GetPreparsedData(deviceHandle, preparsed)) Then
                Return Rtn
            End If

            If HidP_GetCaps(preparsed, caps) = 0 Then
                HidD_FreePreparsedData(preparsed)
                Return Rtn
            End If

            length = caps.FeatureReportByteLength - 5
            HidD_FreePreparsedData(preparsed)
            Rtn = 0
            Return Rtn
        End Function

        ''' <summary>
        ''' Opens the device just long enough to read its feature length. Returns -92 and leaves
        ''' length untouched if the device cannot be opened.
        ''' </summary>
        Private Function GetDeviceFeatureLength(devicePath As String, ByRef length As Integer) As Integer
            Dim result As Integer
            Dim handle As IntPtr

            If OpenDevice(handle, devicePath) <> 0 Then
                result = -92
            Else
                result = GetFeatureLength(CType(handle, Long), length)
                CloseHandle(handle)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Fallback that reads each byte with ReadCommand16Byte, stopping at the first error, then
        ''' converts the bytes to text as ReadBlocksHex does. text is assigned only when every byte
        ''' succeeds.
        ''' </summary>
        Private Function ReadBytesSingly(ByRef text As String, address As Short, length As Integer, pinHigh As String, pinLow As String, devicePath As String) As Short
            Dim PIN_data() As Byte
            ReDim PIN_data(length)
            Dim i As Short
            For i = 0 To length - 1
                Dim h As Integer
                h = ReadCommand16Byte(PIN_data(i), address + i, pinHigh, pinLow, devicePath)
                If Not h = 0 Then
                    Return h
                End If
            Next i

            Dim x1 As New StringBuilder("", length)
            Dim j As Short
            For j = 1 To length
                x1.Append(0)
            Next
            CopyBytesToStringBuilder(x1, PIN_data, length)
            text = x1.ToString

            Return 0
        End Function

        ''' <summary>
        ''' Fallback that rewrites the ANSI bytes of text one at a time with WriteCommand17Byte,
        ''' each call taking the lock. Returns the first error, or 0, including for empty text.
        ''' </summary>
        Private Function WriteStringBytesSingly(text As String, address As Short, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim datalen As Short
            datalen = lstrlenA(text)
            Dim pp() As Byte
            ReDim pp(datalen)
            CopyStringToBytes(pp, text, datalen)

            Dim i As Short
            Dim x As Integer
            For i = 0 To datalen - 1
                x = WriteCommand17Byte(pp(i), address + i, pinHigh, pinLow, devicePath)
                If Not x = 0 Then
                    Return x
                End If
            Next i

            Return x
        End Function

        ''' <summary>
        ''' Byte-by-byte fallback that fills buffer from index 0, so callers pass the original
        ''' address and full count. An empty range returns 0.
        ''' </summary>
        Private Function ReadBlockBytesSingly(ByRef buffer() As Byte, address As Short, count As Short, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim i As Short
            Dim j As Integer
            For i = 0 To count - 1
                j = ReadCommand16Byte(buffer(i), address + i, pinHigh, pinLow, devicePath)
                If Not j = 0 Then
                    Return j
                End If
            Next i

            Return j
        End Function

        ''' <summary>
        ''' Byte-by-byte fallback that writes buffer from index 0. Callers therefore restore the
        ''' original address and count before calling it.
        ''' </summary>
        Private Function WriteBlockBytesSingly(ByRef buffer() As Byte, address As Short, count As Short, pinHigh As String, pinLow As String, devicePath As String) As Integer
            Dim i As Short
            Dim j As Integer = 0
            For i = 0 To count - 1
                j = WriteCommand17Byte(buffer(i), address + i, pinHigh, pinLow, devicePath)
                If Not j = 0 Then
                    Return j
                End If
            Next i

            Return j
        End Function

        ''' <summary>
        ''' Sends command 0x53 with no payload and reads 17 bytes. Reply byte 0 must be 32,
        ''' otherwise -50; the next 16 bytes are returned.
        ''' </summary>
        Private Function ReadCommand83(ByRef buffer() As Byte, devicePath As String) As Integer
            Dim Temp1(25) As Byte
            Dim Temp2(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim x As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = &H53
            If Not (SetFeatureReport(DeviceHandle, Temp1, 1)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 17)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            If Temp2(0) <> 32 Then
                Return -50
            End If
            For x = 0 To 15
                buffer(x) = Temp2(x + 1)
            Next x
            Return 0
        End Function

        ''' <summary>
        ''' All 16 bytes are formatted whatever the result code, so on failure resultHex holds
        ''' formatted zero bytes.
        ''' </summary>
        Public Function ReadCommand83Hex(ByRef resultHex As String, devicePath As String) As Integer
            Dim Temp(16) As Byte
            Dim iRtn As Integer
            Dim j As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)

            iRtn = ReadCommand83(Temp, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            resultHex = ""
            For j = 0 To 15
                resultHex = resultHex + Temp(j).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next j
            Return iRtn
        End Function

        Public Function ReadCommand15Locked(ByRef resultHex As String, devicePath As String) As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim iRtn As Integer
            iRtn = ReadCommand15(resultHex, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return iRtn
        End Function

        ''' <summary>
        ''' Reads hexText as six one-byte fields, the first offset by 2000, followed by a two-byte
        ''' field at characters 13 to 16. The fields are joined with separator strings from the
        ''' resource table. Each number is rendered in decimal by Str and trimmed. Missing
        ''' characters make Mid return less or nothing, so fields past the end of a short hexText
        ''' come out as 0.
        ''' </summary>
        Public Function FormatSerialDate(hexText As String) As String
            Dim tmpstr As String
            tmpstr = Trim(Str(2000 + HexToInt(Mid(hexText, 1, 2)))) & ResourceStrings3.StringTable.Get(&H128)
            tmpstr = tmpstr & Trim(Str(HexToInt(Mid(hexText, 3, 2)))) & ResourceStrings3.StringTable.Get(&H136)
            tmpstr = tmpstr & Trim(Str(HexToInt(Mid(hexText, 5, 2)))) & ResourceStrings3.StringTable.Get(&HADA)
            tmpstr = tmpstr & Trim(Str(HexToInt(Mid(hexText, 7, 2)))) & ResourceStrings3.StringTable.Get(&H51D6)
            tmpstr = tmpstr & Trim(Str(HexToInt(Mid(hexText, 9, 2)))) & ResourceStrings3.StringTable.Get(&H5214)
            tmpstr = tmpstr & Trim(Str(HexToInt(Mid(hexText, 11, 2)))) & ResourceStrings3.StringTable.Get(&H8AE0)
            tmpstr = tmpstr & ResourceStrings3.StringTable.Get(&H8AEA) & Trim(Str(HexToInt(Mid(hexText, 13, 4))))
            Return tmpstr
        End Function

        ''' <summary>
        ''' Sends command 6 with the 8-byte pin at positions 5 to 12 and up to 8 data bytes from 13;
        ''' bytes 2 and 3 are always 0. A count above 8 returns -87. Reply byte 0 must be 0,
        ''' otherwise -82.
        ''' </summary>
        Private Function WriteCommand6(ByRef data() As Byte, address As Short, count As Short, ByRef pin() As Byte, devicePath As String) As Integer
            Dim OutputReportData(25) As Byte
            Dim InputReportData(25) As Byte
            Dim DeviceHandle As IntPtr
            Dim x As Short
            Dim y As Short

            If count > 8 Then
                Return -87
            End If

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            OutputReportData(1) = &H6
            OutputReportData(2) = 0
            OutputReportData(3) = 0
            OutputReportData(4) = count
            For x = 0 To 7
                OutputReportData(5 + x) = pin(x)
            Next x
            For y = 0 To count - 1
                OutputReportData(13 + y) = data(y)
            Next y

            If Not (SetFeatureReport(DeviceHandle, OutputReportData, 13 + count)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            If Not (GetFeatureReport(CType(DeviceHandle, Integer), InputReportData, 2)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If
            CloseHandle(DeviceHandle)
            If InputReportData(0) <> 0 Then
                Return -82
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Sends the 8 bytes built from newHigh/newLow with command 6, authorized by the pin built
        ''' from pinHigh/pinLow, under the lock.
        ''' </summary>
        Public Function WriteCommand6Locked(pinHigh As String, pinLow As String, newHigh As String, newLow As String, devicePath As String) As Integer
            Dim Key1(8) As Byte
            Dim Pin_N As Byte() = New Byte(8) {}
            Dim tmpPos As Short
            BuildPinBytes(pinHigh, pinLow, Key1)
            BuildPinBytes(newHigh, newLow, Pin_N)
            tmpPos = 0
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim j As Integer
            j = WriteCommand6(Pin_N, tmpPos, 8, Key1, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        ''' <summary>
        ''' Sends the first 8 bytes of dataX with command 7 and requires reply byte 0 to be 0,
        ''' otherwise -82.
        ''' </summary>
        Private Function WriteCommand7(ByRef dataX() As Byte, devicePath As String) As Integer
            Dim Temp1(25) As Byte
            Dim Temp2(25) As Byte
            Dim lngDeviceHandle As IntPtr
            Dim i As Short
            If Not (OpenDevice(lngDeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = &H7
            For i = 2 To 9
                Temp1(i) = dataX(i - 2)
            Next i
            If Not (SetFeatureReport(lngDeviceHandle, Temp1, 9)) Then
                CloseHandle(lngDeviceHandle)
                Return -93
            End If
            If Not (GetFeatureReport(CType(lngDeviceHandle, Integer), Temp2, 9)) Then
                CloseHandle(lngDeviceHandle)
                Return -93
            End If
            CloseHandle(lngDeviceHandle)
            If Temp2(0) <> 0 Then
                Return -82
            End If
            Return 0
        End Function

        ''' <summary>
        ''' keyHex is parsed to bytes before the lock is taken and must yield at least 8 of them.
        ''' </summary>
        Public Function WriteCommand7Locked(keyHex As String, devicePath As String) As Integer
            Dim Temp As Byte() = Nothing
            HexToBytes(keyHex, Temp)
            Dim i As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            i = WriteCommand7(Temp, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return i
        End Function

        ''' <summary>
        ''' Sends command 0x0F and formats the first 8 reply bytes, byte 0 included, without any
        ''' status check on their content.
        ''' </summary>
        Private Function ReadCommand15(ByRef resultHex As String, devicePath As String) As Integer
            Dim Temp1(25) As Byte
            Dim Temp2(25) As Byte
            Dim lngDeviceHandle As IntPtr
            Dim x As Integer

            If Not (OpenDevice(lngDeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = &HF
            If Not (SetFeatureReport(lngDeviceHandle, Temp1, 1)) Then
                CloseHandle(lngDeviceHandle)
                Return -93
            End If
            If Not (GetFeatureReport(CType(lngDeviceHandle, Integer), Temp2, 8)) Then
                CloseHandle(lngDeviceHandle)
                Return -94
            End If
            CloseHandle(lngDeviceHandle)
            resultHex = ""
            For x = 0 To 7
                resultHex = resultHex + Temp2(x).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next x
            Return 0
        End Function

        ''' <summary>
        ''' Sends command 0x32 carrying three 32-byte keys at positions 2, 34 and 66 and 80 extra
        ''' bytes at 98 to 177, 178 bytes in all. SetFeatureReport sends only the device's feature
        ''' length, so those positions must fit within it. Reply byte 0 must be 32, otherwise -50.
        ''' </summary>
        Private Function WriteKeyPairCommand50(ByRef key1() As Byte, ByRef key2() As Byte, ByRef key3() As Byte, ByRef extra() As Byte, devicePath As String) As Integer
            Dim i As Integer
            Dim j As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            Temp1(1) = &H32

            For i = 0 To 31
                Temp1(2 + i + 0) = key1(i)
                Temp1(2 + i + 32) = key2(i)
                Temp1(2 + i + 64) = key3(i)
            Next i

            For j = 0 To 79
                Temp1(2 + 96 + j) = extra(j)
            Next j

            If Not (SetFeatureReport(DeviceHandle, Temp1, 178)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 2)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            If (Temp2(0)) <> 32 Then
                Return -50
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Sends command 55 (decimal) and reads 98 bytes. Reply byte 0 must be 0x20, otherwise -21.
        ''' part1 receives reply bytes 1 to 32 and part2 the 65 bytes 33 to 97, so both arrays must
        ''' be that large.
        ''' </summary>
        Private Function ReadKeyPairCommand55(ByRef part1() As Byte, ByRef part2() As Byte, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim i As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = 55

            If Not SetFeatureReport(DeviceHandle, Temp1, 2) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 98)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If

            CloseHandle(DeviceHandle)

            If (Temp2(0)) <> &H20 Then
                'Device returns incorrect record id
                Return -21
            End If

            For i = 0 To 31
                part1(i) = Temp2(1 + i)
            Next i

            For i = 0 To 64
                part2(i) = Temp2(33 + i)
            Next i

            'Return good result
            Return 0
        End Function

        ''' <summary>
        ''' Sends command 51 (decimal) and reads 146 bytes. If byte 0 is 0x20, bytes 1 to 32, 33 to
        ''' 64 and 65 to 144 go to key1, key2 and extra: the same 32, 32 and 80 byte sizes that
        ''' WriteKeyPairCommand50 sends for key1, key2 and extra. Otherwise returns -50.
        ''' </summary>
        Private Function ReadKeyRecordsCommand51(ByRef key1() As Byte, ByRef key2() As Byte, ByRef extra() As Byte, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim i As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = 51

            If Not SetFeatureReport(DeviceHandle, Temp1, 2) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 146)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If

            CloseHandle(DeviceHandle)

            If (Temp2(0)) <> &H20 Then
                'Device returns incorrect record id
                Return -50
            End If

            For i = 0 To 31
                key1(i) = Temp2(1 + i)
                key2(i) = Temp2(33 + i)
            Next i

            For i = 0 To 79
                extra(i) = Temp2(65 + i)
            Next i

            'Return good result
            Return 0
        End Function

        ''' <summary>
        ''' Sends command 54 with the first 16 ANSI bytes of text1 at position 2 and of text2 at 18.
        ''' Reply byte 0 must be 0x20 (else -50), and byte 1 must also be 0x20 (else -24).
        ''' </summary>
        Private Function WriteCommand54(text1 As String, text2 As String, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim Temp3(16) As Byte
            Dim Temp4(16) As Byte
            Dim i As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            Temp1(1) = 54

            CopyStringToBytes(Temp3, text1, 16)
            CopyStringToBytes(Temp4, text2, 16)

            For i = 0 To 15
                Temp1(2 + i) = Temp3(i)
                Temp1(18 + i) = Temp4(i)
            Next i

            If Not (SetFeatureReport(DeviceHandle, Temp1, 34)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 2)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If

            CloseHandle(DeviceHandle)

            If (Temp2(0)) <> &H20 Then
                Return -50
            End If

            If Not ((Temp2(1) = &H20)) Then
                Return -24
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Sends one chunk of at most 128 bytes with command 0x34, the length in byte 2 and the
        ''' data from byte 3. It reads back length+97 output bytes starting at reply byte 2. Reply
        ''' byte 0 must be 32 (else -50) and byte 1 nonzero (else -22). Example: a 44-byte chunk
        ''' yields 141 output bytes.
        ''' </summary>
        Private Function Command52Chunk(ByRef input() As Byte, ByRef output() As Byte, length As Byte, devicePath As String) As Integer
            Dim i As Integer
            Dim k As Integer

            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            Temp1(1) = &H34
            Temp1(2) = length

            For i = 0 To length - 1
                Temp1(3 + i + 0) = input(i)
            Next i

            If Not (SetFeatureReport(DeviceHandle, Temp1, length + 1 + 2)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, length + 97 + 3)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)

            If Not ((Temp2(0)) = 32) Then Return -50
            If (Temp2(1) = 0) Then Return -22
            For k = 0 To length + 97 - 1
                output(k + 0) = Temp2(2 + k)
            Next k

            Return 0
        End Function

        ''' <summary>
        ''' Reverses Command52Chunk's sizes: sends a chunk of up to 225 bytes with command 0x35 and
        ''' a 16-byte key text, and returns length-97 output bytes from reply byte 3. A 225-byte
        ''' chunk gives 128. Reply byte 2 must be 32 (else -24), byte 1 nonzero (else -22) and byte
        ''' 0 32 (else -50), checked in that order.
        ''' </summary>
        Private Function Command53Chunk(ByRef input() As Byte, ByRef output() As Byte, length As Byte, keyText As String, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim Temp3(16) As Byte
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = &H35
            CopyStringToBytes(Temp3, keyText, 16)

            For i = 0 To 15
                Temp1(2 + i) = Temp3(i)
            Next i
            Temp1(18) = length

            For j = 0 To length - 1
                Temp1(19 + j) = input(j)
            Next j

            If Not (SetFeatureReport(DeviceHandle, Temp1, length + 1 + 2 + 16)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, length - 97 + 4)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If

            CloseHandle(DeviceHandle)
            If Not ((Temp2(2) = 32)) Then Return -24
            If (Temp2(1) = 0) Then Return -22
            If Not ((Temp2(0) = 32)) Then Return -50

            For k = 0 To length - 97 - 1
                output(k + 0) = Temp2(3 + k)
            Next k

            Return 0
        End Function

        ''' <summary>
        ''' Sends command 0x51 with a 16-byte key text and 32 input bytes, 50 report bytes in all,
        ''' and returns 64 output bytes from reply byte 2. Reply byte 1 must be 0x20 (else -24) and
        ''' byte 0 must be 0x20 (else -50).
        ''' </summary>
        Private Function Command81(ByRef input() As Byte, ByRef output() As Byte, keyText As String, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim Temp3(16) As Byte
            Dim j As Integer
            Dim i As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = &H51
            CopyStringToBytes(Temp3, keyText, 16)

            For i = 0 To 15
                Temp1(2 + i) = Temp3(i)
            Next i

            For j = 0 To 31
                Temp1(18 + j) = input(j)
            Next j

            If Not (SetFeatureReport(DeviceHandle, Temp1, 50)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 67)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)

            If Not ((Temp2(1) = &H20)) Then
                Return -24
            End If
            If Not ((Temp2(0) = &H20)) Then
                Return -50
            End If

            For i = 0 To 63
                output(i) = Temp2(2 + i)
            Next i

            Return 0
        End Function

        ''' <summary>
        ''' Same framing, sizes and checks as Command81, with command byte 0x53, the byte
        ''' ReadCommand83 sends without a payload.
        ''' </summary>
        Private Function Command83Sign(ByRef input() As Byte, ByRef output() As Byte, keyText As String, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim Temp3(16) As Byte
            Dim j As Integer
            Dim i As Integer

            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If

            Temp1(1) = &H53
            CopyStringToBytes(Temp3, keyText, 16)

            For i = 0 To 15
                Temp1(2 + i) = Temp3(i)
            Next i

            For j = 0 To 31
                Temp1(18 + j) = input(j)
            Next j

            If Not (SetFeatureReport(DeviceHandle, Temp1, 50)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 67)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If

            CloseHandle(DeviceHandle)
            If Not ((Temp2(1) = &H20)) Then
                Return -24
            End If

            If Not ((Temp2(0) = &H20)) Then
                Return -50
            End If

            For i = 0 To 63
                output(i) = Temp2(2 + i)
            Next i

            Return 0
        End Function

        ''' <summary>
        ''' Sends command 0x52 with 32 input bytes and a 64-byte signature, 98 report bytes in all.
        ''' verified is taken from reply byte 1 being nonzero before the status byte is checked, so
        ''' it is assigned even when -50 is returned.
        ''' </summary>
        Private Function Command82Verify(ByRef input() As Byte, ByRef signature() As Byte, ByRef verified As Boolean, devicePath As String) As Integer
            Dim Temp1(256) As Byte
            Dim Temp2(256) As Byte
            Dim DeviceHandle As IntPtr
            Dim j As Integer
            If Not (OpenDevice(DeviceHandle, devicePath) = 0) Then
                Return -92
            End If
            Temp1(1) = &H52
            For j = 0 To 31
                Temp1(2 + j) = input(j)
            Next j

            For j = 0 To 63
                Temp1(34 + j) = signature(j)
            Next j

            If Not (SetFeatureReport(DeviceHandle, Temp1, 98)) Then
                CloseHandle(DeviceHandle)
                Return -93
            End If

            If Not (GetFeatureReport(CType(DeviceHandle, Integer), Temp2, 3)) Then
                CloseHandle(DeviceHandle)
                Return -94
            End If
            CloseHandle(DeviceHandle)
            verified = Not (Temp2(1) = 0)
            If Not ((Temp2(0) = &H20)) Then
                Return -50
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Formats the first count bytes with the resource format string and concatenates them in
        ''' order.
        ''' </summary>
        Private Function BytesToHex(ByRef bytes() As Byte, count As Integer) As String
            Dim i As Integer
            Dim tmpkey1 As String
            tmpkey1 = ""
            For i = 0 To count - 1
                tmpkey1 = tmpkey1 + bytes(i).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next i
            Return tmpkey1
        End Function

        ''' <summary>
        ''' part1Hex covers the 32 bytes of part1. part2Hex and part3Hex take Temp2 entries 1 to 32
        ''' and 33 to 64, i.e. reply bytes 34 to 65 and 66 to 97, so Temp2(0), reply byte 33, is not
        ''' formatted. All three strings are built even when the read failed.
        ''' </summary>
        Public Function ReadKeyPairHexLocked(ByRef part1Hex As String, ByRef part2Hex As String, ByRef part3Hex As String, devicePath As String) As Integer
            Dim Temp1(32) As Byte
            Dim Temp2(65) As Byte
            Dim i As Integer
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim rtn As Integer
            rtn = ReadKeyPairCommand55(Temp1, Temp2, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)

            part1Hex = BytesToHex(Temp1, 32)
            part2Hex = ""
            part3Hex = ""
            For i = 0 To 31
                part2Hex = part2Hex + Temp2(i + 1).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
                part3Hex = part3Hex + Temp2(i + 1 + 32).ToString(ResourceStrings3.StringTable.Get(&H8AC8))
            Next i
            Return rtn
        End Function

        ''' <summary>
        ''' Parses three key hex strings and sends them with the extra text via command 0x32 under
        ''' the lock. Each parse replaces its preallocated array and must yield at least 32 bytes.
        ''' </summary>
        Public Function WriteKeyRecordsHex(key1Hex As String, key2Hex As String, key3Hex As String, extraText As String, devicePath As String) As Integer
            Dim tmpKey1 As Byte() = New Byte(32) {}
            Dim tmpKey2 As Byte() = New Byte(32) {}
            Dim tmpKey3 As Byte() = New Byte(32) {}
            Dim tmpExtra As Byte() = New Byte(80) {}
            HexToBytes(key1Hex, tmpKey1)
            HexToBytes(key2Hex, tmpKey2)
            HexToBytes(key3Hex, tmpKey3)
            ' At most 80 bytes of the ANSI form of extraText are copied; the rest of the 80 sent stay 0.
            CopyStringToBytes(tmpExtra, extraText, Math.Min(lstrlenA(extraText) + 1, 80))
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim j As Integer
            j = WriteKeyPairCommand50(tmpKey1, tmpKey2, tmpKey3, tmpExtra, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return j
        End Function

        ''' <summary>
        ''' Formats the two 32-byte keys and converts the 80 extra bytes to text ending at the first
        ''' zero byte. All three outputs are set even when the read failed.
        ''' </summary>
        Public Function ReadKeyRecordsHex(ByRef key1Hex As String, ByRef key2Hex As String, ByRef extraText As String, devicePath As String) As Integer
            Dim Temp1(32) As Byte
            Dim Temp2(32) As Byte
            Dim extraBytes As Byte() = New Byte(80) {}
            Dim sb As StringBuilder
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            Dim rtn As Integer
            rtn = ReadKeyRecordsCommand51(Temp1, Temp2, extraBytes, devicePath)
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            key1Hex = BytesToHex(Temp1, 32)
            key2Hex = BytesToHex(Temp2, 32)
            sb = New StringBuilder("", 80)

            CopyBytesToStringBuilder(sb, extraBytes, 80)
            extraText = sb.ToString
            Return rtn
        End Function

        ''' <summary>
        ''' Feeds input through Command52Chunk in 128-byte chunks, placing each chunk's output at a
        ''' multiple of 225. output must hold 225 bytes per full chunk plus the last chunk's length
        ''' + 97. Example: 300 bytes go as 128, 128 and 44 and produce 225, 225 and 141 bytes at
        ''' offsets 0, 225 and 450.
        ''' </summary>
        Public Function WriteChunkedCommand52(ByRef input() As Byte, ByRef output() As Byte, length As Integer, devicePath As String) As Integer
            Dim i As Integer
            Dim j As Integer
            Dim srcOffset As Integer = 0
            Dim dstOffset As Integer = 0
            Dim chunkIn As Byte() = New Byte(225) {}
            Dim chunkLen As Integer
            Dim chunkOut As Byte() = New Byte(225) {}
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)

            While length > 0
                If length > 128 Then
                    chunkLen = 128
                Else
                    chunkLen = length
                End If
                For j = 0 To chunkLen - 1
                    chunkIn(j) = input(srcOffset + j)
                Next j
                i = Command52Chunk(chunkIn, chunkOut, chunkLen, devicePath)
                ' The chunk output is copied before the status check, so a failing chunk still
                ' fills its slot in output.
                For j = 0 To chunkLen + 97 - 1
                    output(dstOffset + j) = chunkOut(j)
                Next j

                If Not (i = 0) Then
                    Exit While
                End If
                length = length - 128
                srcOffset = srcOffset + 128
                dstOffset = dstOffset + 225
            End While

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return i
        End Function

        ''' <summary>
        ''' Inverse layout: input is cut into 225-byte chunks for Command53Chunk, each giving
        ''' chunkLen-97 bytes that are placed at multiples of 128. Example: 591 bytes go as 225, 225
        ''' and 141 and produce 128, 128 and 44.
        ''' </summary>
        Public Function WriteChunkedCommand53(ByRef input() As Byte, ByRef output() As Byte, length As Integer, keyText As String, devicePath As String) As Integer
            Dim i As Integer
            Dim j As Integer
            Dim srcOffset As Integer = 0
            Dim dstOffset As Integer = 0
            Dim chunkIn As Byte() = New Byte(225) {}
            Dim chunkLen As Integer
            Dim chunkOut As Byte() = New Byte(225) {}
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)

            While length > 0
                If length > 225 Then
                    chunkLen = 225
                Else
                    chunkLen = length
                End If
                For j = 0 To chunkLen - 1
                    chunkIn(j) = input(srcOffset + j)
                Next j

                i = Command53Chunk(chunkIn, chunkOut, chunkLen, keyText, devicePath)
                For j = 0 To chunkLen - 97 - 1
                    output(dstOffset + j) = chunkOut(j)
                Next j

                If Not (i = 0) Then
                    Exit While
                End If
                length = length - 225
                srcOffset = srcOffset + 225
                dstOffset = dstOffset + 128
            End While
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return i
        End Function

        ''' <summary>
        ''' Runs the ANSI bytes of text plus its terminator through command-52 chunks and returns
        ''' the whole cipher buffer formatted by BytesToHex. The lock is held until formatting is
        ''' done.
        ''' </summary>
        Public Function WriteChunkedHex52(text As String, ByRef resultHex As String, devicePath As String) As Integer
            Dim j As Integer
            Dim srcOffset As Integer = 0
            Dim dataLen As Integer
            Dim data() As Byte
            Dim cipher() As Byte
            Dim dstOffset As Integer = 0
            Dim cipherLen As Integer
            Dim ret As Integer
            Dim chunkIn As Byte() = New Byte(225) {}
            Dim chunkLen As Integer
            Dim chunkOut As Byte() = New Byte(225) {}
            dataLen = lstrlenA(text) + 1
            ' Allows 97 extra bytes per started 128-byte chunk. Example: 299 characters give
            ' dataLen 300 and ((300\128)+1)*97+300 = 591, matching 225+225+141.
            cipherLen = ((dataLen \ 128) + 1) * 97 + dataLen
            ReDim data(dataLen)
            ReDim cipher(cipherLen)
            CopyStringToBytes(data, text, dataLen)
            ret = 0
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            While dataLen > 0
                If dataLen > 128 Then
                    chunkLen = 128
                Else
                    chunkLen = dataLen
                End If
                For j = 0 To chunkLen - 1
                    chunkIn(j) = data(srcOffset + j)
                Next j

                ret = Command52Chunk(chunkIn, chunkOut, chunkLen, devicePath)
                For j = 0 To chunkLen + 97 - 1
                    cipher(dstOffset + j) = chunkOut(j)
                Next j

                If Not (ret = 0) Then
                    Exit While
                End If
                dataLen = dataLen - 128
                srcOffset = srcOffset + 128
                dstOffset = dstOffset + 225
            End While
            resultHex = BytesToHex(cipher, cipherLen)

            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            Return ret
        End Function

        ''' <summary>
        ''' Parses hexText into bytes, runs them through command-53 chunks of up to 225 bytes, and
        ''' returns the recovered bytes as text ending at the first zero byte.
        ''' </summary>
        Public Function WriteChunkedHex53(hexText As String, ByRef result As String, keyText As String, devicePath As String) As Integer
            Dim sb As StringBuilder
            Dim j As Integer
            Dim srcOffset As Integer = 0
            Dim dataLen As Integer
            Dim data() As Byte
            Dim plain() As Byte
            Dim dstOffset As Integer = 0
            Dim resultLen As Integer
            Dim ret As Integer
            Dim chunkIn As Byte() = New Byte(225) {}
            Dim chunkLen As Integer
            Dim chunkOut As Byte() = New Byte(225) {}
            dataLen = lstrlenA(hexText) / 2

            ' Mirrors cipherLen in WriteChunkedHex52. Example: 591 bytes give 591 -
            ' ((591\225)+1)*97 = 300, matching 128+128+44.
            resultLen = dataLen - ((dataLen \ 225) + 1) * 97

            ReDim data(dataLen)
            ReDim plain(resultLen)
            ret = 0
            HexToBytes(hexText, data)
            Dim hLock As IntPtr
            hLock = CreateSemaphore(0, 1, 1, ResourceStrings3.StringTable.Get(&H8AD0))
            WaitForSingleObject(hLock, -1)
            While dataLen > 0
                If dataLen > 225 Then
                    chunkLen = 225
                Else
                    chunkLen = dataLen
                End If
                For j = 0 To chunkLen - 1
                    chunkIn(j) = data(srcOffset + j)
                Next j

                ret = Command53Chunk(chunkIn, chunkOut, chunkLen, keyText, devicePath)
                For j = 0 To chunkLen - 97 - 1
                    plain(dstOffset + j) = chunkOut(j)
                Next j

                If Not (ret = 0) Then
                    Exit While
                End If
                dataLen = dataLen - 225
                srcOffset = srcOffset + 225
                dstOffset = dstOffset + 128
            End While
            ReleaseSemaphore(hLock, 1, 0)
            CloseHandle(hLock)
            sb = New StringBuilder("", resultLen)
            CopyBytesToStringBuilder(sb, plain, resultLen)
            result = sb.ToString
            Return ret
        End Function

        ''' <summary>
        ''' Sends cipherHex through the device's command-53 transform with a key text from the
        ''' resource table. Returns the recovered text, or an empty string for empty input or any
        ''' nonzero result.
        ''' </summary>
        Private Function DecryptResponse(ByRef cipherHex As String, ByRef devicePath As String) As String
            Dim tmpstr As String = ""
            Dim j As Short
            If Len(cipherHex) < 1 Then
                Return ""
            End If

            j = WriteChunkedHex53(cipherHex, tmpstr, ResourceStrings3.StringTable.Get(&H8B44), devicePath)
            If j = 0 Then
                Return tmpstr
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Encrypts plainText with the native SM2EncString, using the 64-bit library when
        ''' IntPtr.Size is 8. Returns True only when the native call returns 0. Empty plainText
        ''' returns False without calling the library.
        ''' </summary>
        Private Function EncryptChallenge(ByRef plainText As String, ByRef output As StringBuilder, keyPart1 As String, keyPart2 As String) As Boolean
            Dim iDataLen As Short
            Dim sBufferLen As Short
            Dim iRet As Short
            Dim j As Integer
            If Len(plainText) < 1 Then
                Return False
            End If

            'Initialize the calculation buffer
            iDataLen = lstrlenA(plainText) + 1
            ' Output size follows the same rule as the chunked device commands, 97 extra bytes per
            ' started 128 bytes. It is then doubled plus one, for two characters per byte and a
            ' terminator. Example: a 4-character challenge gives 5, then 102, then 205.
            sBufferLen = ((iDataLen \ 128) + 1) * 97 + iDataLen
            sBufferLen = sBufferLen * 2 + 1
            output = New StringBuilder("", sBufferLen)
            ' Prefilling the builder makes its marshaled buffer hold sBufferLen characters for the
            ' native call to write into.
            For j = 1 To sBufferLen
                output.Append(0)
            Next

            If (IntPtr.Size = 8) Then
                iRet = SM2EncStringNative64(plainText, output, keyPart1, keyPart2)
            Else
                iRet = SM2EncString(plainText, output, keyPart1, keyPart2)
            End If

            If iRet <> 0 Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Builds one random challenge string, then walks the matching devices by index. Returns 0
        ''' for the first device that decrypts the host-encrypted challenge back to the same text. A
        ''' nonzero path lookup, normally -92 once the indices run out, is returned at once, and -92
        ''' is also returned if 256 indices pass without a match.
        ''' </summary>
        Public Function FindMatchingDevice() As Short
            Dim devicePath As String
            Dim x As Short
            devicePath = ""
            ' Each value is below 32767, so CShort cannot overflow. Hex gives uppercase digits
            ' without padding, so 255 and 16 give "FF10".
            Dim challenge As String = Hex(CShort(NextChallengeValue())) + Hex(CShort(NextChallengeValue()))
            For x = 0 To 255
                FindMatchingDevice = GetDevicePathByIndexLocked(x, devicePath)
                If FindMatchingDevice <> 0 Then
                    Exit Function
                End If
                If VerifyDevice(challenge, devicePath.ToString) = 0 Then
                    FindMatchingDevice = 0
                    Exit Function
                End If
            Next x
            FindMatchingDevice = -92
        End Function

        ''' <summary>
        ''' Draws four bytes from the OS cryptographic random generator and reduces them as an
        ''' unsigned 32-bit value modulo 32767, giving 0 to 32766.
        ''' </summary>
        Private Function NextChallengeValue() As Integer
            Dim buffer(3) As Byte
            Using rng As New RNGCryptoServiceProvider()
                rng.GetBytes(buffer)
            End Using
            Return CInt(BitConverter.ToUInt32(buffer, 0) Mod 32767UI)
        End Function

        ''' <summary>
        ''' Encrypts the challenge on the host with two key strings from the resource table, then
        ''' has the device at devicePath run its command-53 transform on the result. Returns 0 if
        ''' the text comes back unchanged, -92 if it differs (including an empty reply), and -1 if
        ''' host encryption failed.
        ''' </summary>
        Private Function VerifyDevice(challenge As String, devicePath As String) As Short
            Dim enc_Data As StringBuilder = Nothing
            Dim tmpData1 As String = ""
            Dim iRet As Short = 0
            If Not EncryptChallenge(challenge, enc_Data, ResourceStrings3.StringTable.Get(&H8B4E), ResourceStrings3.StringTable.Get(&H8BD2)) Then
                iRet = -1
            Else
                Dim x As String
                x = enc_Data.ToString
                tmpData1 = DecryptResponse(x, devicePath)
                If tmpData1.ToString <> challenge Then
                    iRet = -92
                End If
            End If

            Return iRet
        End Function

        ''' <summary>
        ''' Returns text up to, but not including, the first occurrence of a marker string from the
        ''' resource table, or the whole text when the marker does not occur.
        ''' </summary>
        Public Function TruncateAtMarker(ByRef text As String) As String
            Dim position As Integer

            position = InStr(text, ResourceStrings3.StringTable.Get(&H8C56))
            If position > 0 Then
                TruncateAtMarker = Left(text, position - 1)
            Else
                TruncateAtMarker = text
            End If
        End Function

        Private Structure DeviceInterfaceData
            Public Size As Integer
            Public InterfaceClassGuid As Guid
            Public Flags As Integer
            Public Reserved As Integer
        End Structure

        ''' <summary>
        ''' Managed view of the buffer that SetupDiGetDeviceInterfaceDetail fills. Size takes the
        ''' per-bitness header size set in FindDeviceCore and is followed by an inline 255-character
        ''' path array, which FindDeviceCore turns into the path string.
        ''' </summary>
        Private Structure DeviceInterfaceDetail
            Public Size As Integer
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)>
            Public DevicePath As Char()
        End Structure

        ''' <summary>
        ''' Filled by HidD_GetAttributes once Size is set. FindDeviceCore compares VendorId and
        ''' ProductId as signed 16-bit values.
        ''' </summary>
        Private Structure HidAttributes
            Public Size As Integer
            Public VendorId As Short
            Public ProductId As Short
            Public VersionNumber As Short
        End Structure

        ''' <summary>
        ''' Laid out in the field order HidP_GetCaps writes. Only FeatureReportByteLength is read in
        ''' this module, to size every feature report.
        ''' </summary>
        Private Structure HidCapabilities
            Public Usage As Short
            Public UsagePage As Short
            Public InputReportByteLength As Short
            Public OutputReportByteLength As Short
            Public FeatureReportByteLength As Short
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
            Public Reserved As Short()
            Public NumberLinkCollectionNodes As Short
            Public NumberInputButtonCaps As Short
            Public NumberInputValueCaps As Short
            Public NumberInputDataIndices As Short
            Public NumberOutputButtonCaps As Short
            Public NumberOutputValueCaps As Short
            Public NumberOutputDataIndices As Short
            Public NumberFeatureButtonCaps As Short
            Public NumberFeatureValueCaps As Short
            Public NumberFeatureDataIndices As Short
        End Structure

        ''' <summary>
        ''' Used as the interface data for SetupDiEnumDeviceInterfaces and the detail call. Its
        ''' Integer, Guid, Integer, IntPtr layout gives the marshaled size that those calls check
        ''' through the Size field.
        ''' </summary>
        Private Structure DeviceInfoData
            Public Size As Integer
            Public ClassGuid As Guid
            Public DevInst As Integer
            Public Reserved As IntPtr
        End Structure

    End Module
End Namespace
