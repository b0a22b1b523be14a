''' <summary>
''' Drives a device bootloader over a serial link using length-prefixed, checksummed frames, and can
''' also act as the device side of the same protocol. On the host side, ExecuteUpdate calls
''' VerifyRegions to compare device checksums with FMemory, then EraseSector and ProgramSegments,
''' which call ProgramPage, WriteBlock and a commit or verify command; every exchange goes through
''' SendCommand and ReceiveReply/ReceiveFrame. ReadAllRegions works in the other direction, copying
''' device memory into FMemory chunk by chunk. ProcessFrame handles one incoming frame as the device
''' would: it stages written data in a 4096-byte shadow page and commits it into FMemory only when a
''' CRC matches and program mode is on. SetPort and SetFlash must be called before any protocol
''' method, because SPort and FMemory start unset and every exchange uses them.
''' </summary>
Public NotInheritable Class BootloaderClient


#Region "Variables"

    ''' <summary>
    ''' Firmware image filled by LoadImageResource. ImageLength holds its byte count, and
    ''' GetImageVersion reads the image only when at least 12 bytes are present.
    ''' </summary>
    Public ImageData() As Byte
    Public ImageLength As Integer

    Private objLog As ProgressLogger
    ''' <summary>
    ''' Transport for every frame, and also the source of the NiceWait delays and the device power
    ''' switching. It is Nothing until SetPort is called.
    ''' </summary>
    Private SPort As ArchiveOptions   ' Serial port to device
    ''' <summary>
    ''' Local memory model. It supplies data and checksums when programming and verifying, is the
    ''' store that ReadAllRegions fills, and is what ProcessFrame reads and writes when simulating
    ''' the device.
    ''' </summary>
    Private FMemory As InputItem

    ''' <summary>
    ''' When True, ExecuteUpdate powers the device through SPort and reads its supply voltage. It
    ''' then switches power off again on every exit path after that point.
    ''' </summary>
    Private bCheckVoltage As Boolean
    ''' <summary>
    ''' In simulation, suppresses the replies ProcessFrame would send for mode changes, writes,
    ''' verifies, commits, erases and unknown codes. The state changes behind those replies still
    ''' happen.
    ''' </summary>
    Private bSilent As Boolean

    ''' <summary>
    ''' Program-mode flag of the simulated device, set by command 32 and cleared by 33. While it is
    ''' False, erase and commit are refused.
    ''' </summary>
    Private bProgramMode As Boolean

    ''' <summary>
    ''' Receive buffer for ProcessFrame with 4096 bytes of capacity. It is also reused to build
    ''' short replies.
    ''' </summary>
    Private arStreamBuffer() As Byte
    ''' <summary>
    ''' Staging page for simulated writes. Command 34 copies data into it at the address modulo
    ''' 4096, and commands 35 and 36 compare its CRC with the one sent.
    ''' </summary>
    Private arShadowBuffer() As Byte

    ''' <summary>
    ''' Reset to False at the start of each ExecuteUpdate and set to True once a flash run starts
    ''' processing regions. IsWriting exposes it.
    ''' </summary>
    Private bWriting As Boolean

    ''' <summary>
    ''' Lists the payload length each code must carry, checked by IsCommandAllowed on frames that
    ''' ProcessFrame receives; -1 allows any length. Entries come in pairs of a command and its
    ''' reply, whose code is the command plus 128. For example, 3 is a read with a 6-byte address
    ''' and length, and 131 is its data reply of any length.
    ''' </summary>
    Public Shared CommandTable As CommandEntry() = New CommandEntry() { _
        New CommandEntry(1, 0), New CommandEntry(129, -1), _
        New CommandEntry(2, 8), New CommandEntry(130, 4), _
        New CommandEntry(3, 6), New CommandEntry(131, -1), _
        New CommandEntry(4, 0), New CommandEntry(132, 2), _
        New CommandEntry(32, 0), New CommandEntry(160, 0), _
        New CommandEntry(33, 0), New CommandEntry(161, 0), _
        New CommandEntry(34, -1), New CommandEntry(162, 0), _
        New CommandEntry(36, 8), New CommandEntry(164, 2), _
        New CommandEntry(35, 4), New CommandEntry(163, 0), _
        New CommandEntry(37, 4), New CommandEntry(165, 2)}

#End Region

#Region "Methods"

#Region "Initialization"

    Public Sub New()

        ' Both buffers hold exactly one 4096-byte page, which is the unit ProcessFrame stages and
        ' commits.
        ReDim arStreamBuffer(4095)
        ReDim arShadowBuffer(4095)

        SPort = Nothing

        ImageData = Nothing
        ImageLength = 0

        objLog = New ProgressLogger

        bProgramMode = False
        bWriting = False
        bSilent = False
        bCheckVoltage = False

    End Sub

    ''' <summary>
    ''' Releases the staging page that ProcessFrame's write, verify and commit cases work on. The
    ''' constructor is the only place that allocates it.
    ''' </summary>
    Public Sub ClearShadow()
        arShadowBuffer = Nothing
    End Sub

    Public Sub SetLog(ByVal Log As ProgressLogger)

        objLog = Log

    End Sub

    Public Sub SetPort(ByVal SPort As ArchiveOptions)

        Me.SPort = SPort

    End Sub

    Public Sub SetFlash(ByVal FMemory As InputItem)

        Me.FMemory = FMemory

    End Sub

    ''' <summary>
    ''' Despite the name, this sets bCheckVoltage, which turns on the power and voltage check in
    ''' ExecuteUpdate.
    ''' </summary>
    Public Sub SetReportProgress(ByVal bValue As Boolean)

        bCheckVoltage = bValue

    End Sub

    Public Function IsWriting() As Boolean

        Return bWriting

    End Function

    Public Sub SetSilent(ByVal bValue As Boolean)

        bSilent = bValue

    End Sub

#End Region

#Region "BSL Commands"

    ''' <summary>
    ''' An image of at least 12 bytes supplies its version from the 32-bit value at offset 8. With
    ''' no image, or a shorter one, FMemory reports the version instead.
    ''' </summary>
    Public Function GetImageVersion() As UInteger

        If ImageData IsNot Nothing AndAlso ImageLength >= 12 Then
            Return BinaryHelper.ReadUInt32(ImageData, 8, True)
        Else
            Return FMemory.GetVersion()
        End If

    End Function

    ''' <summary>
    ''' Sends command 33 with no payload and expects reply 161 with an empty payload. Any other
    ''' code, any payload or a framing error yields False.
    ''' </summary>
    Public Function ExitProgramMode() As Boolean

        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388888103))
        If (SendCommand(33, Nothing, 0) = False) Then Return False
        If (ReceiveReply(161, Nothing, 0) = False) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Sends command 32 with no payload and expects an empty reply 160. In ProcessFrame this sets
    ''' program mode, which erase and commit require.
    ''' </summary>
    Public Function EnterProgramMode() As Boolean

        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388888068))
        If (SendCommand(32, Nothing, 0) = False) Then Return False
        If (ReceiveReply(160, Nothing, 0) = False) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' The payload is a 32-bit address followed by a 16-bit length, 6 bytes in all. The reply must
    ''' carry code 131 and exactly lLen bytes, which ReceiveFrame writes into arValues, so arValues
    ''' must hold at least lLen bytes.
    ''' </summary>
    Public Function ReadBlock(ByRef arValues() As Byte, ByVal lAddress As UInteger, ByVal lLen As Integer) As Boolean

        Dim arCmd(5) As Byte

        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888174), lAddress, lLen)
        BinaryHelper.WriteUInt32(arCmd, 0, lAddress, True)
        BinaryHelper.WriteUInt16(arCmd, 4, lLen, True)

        If (SendCommand(3, arCmd, 6) = False) Then Return False
        If (ReceiveReply(131, arValues, lLen) = False) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Asks the device for a checksum over lLen bytes at lAddress, using an 8-byte payload of two
    ''' 32-bit values. Reply 130 must be exactly 4 bytes long. A NiceWait runs before the reply is
    ''' read, and another runs afterwards on both success and failure.
    ''' </summary>
    Public Function ReadChecksum(ByRef lChecksum As UInteger, ByVal lAddress As UInteger, ByVal lLen As Integer) As Boolean

        Dim arCmd(7) As Byte
        Dim arReply(3) As Byte

        BinaryHelper.WriteUInt32(arCmd, 0, lAddress, True)
        BinaryHelper.WriteUInt32(arCmd, 4, lLen, True)

        If (SendCommand(2, arCmd, 8) = False) Then Return False

        SPort.NiceWait(5000)
        If (ReceiveReply(130, arReply, 4) = False) Then
            SPort.NiceWait(2000)
            Return False
        End If

        SPort.NiceWait(2000)
        lChecksum = BinaryHelper.ReadUInt32(arReply, 0, True)

        Return True

    End Function

    ''' <summary>
    ''' Reads into a 256-byte buffer: lLen goes in as that capacity and comes back as the payload
    ''' length, and the last received byte is left out of the string. sVersion is replaced only when
    ''' the caller passes a non-Nothing string and the reply is not empty, so passing Nothing just
    ''' checks that the device answers.
    ''' </summary>
    Public Function ReadVersionString(ByRef sVersion As String) As Boolean

        Dim arReply(255) As Byte
        Dim lLen As Integer = 256

        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388888157))
        SPort.NiceWait(200)

        If (SendCommand(1, Nothing, 0) = False) Then Return False
        If (ReceiveReplyAnyLength(129, arReply, lLen) = False) Then Return False

        SPort.NiceWait(2000)
        If sVersion IsNot Nothing AndAlso lLen > 0 Then
            sVersion = System.Text.Encoding.ASCII.GetString(arReply, 0, lLen - 1)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Converts the 2-byte raw reading as raw × 20 / 1024. For example, the simulated device's raw
    ''' value of 600 gives 11.71875, which lies inside IsVoltageInRange's window.
    ''' </summary>
    Public Function ReadVoltage(ByRef dVoltage As Double) As Boolean

        Dim arReply(1) As Byte

        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388888232))

        If (SendCommand(4, Nothing, 0) = False) Then Return False
        If (ReceiveReply(132, arReply, 2) = False) Then Return False

        dVoltage = BinaryHelper.ReadUInt16(arReply, 0, True) * 20.0R / 1024.0R

        Return True

    End Function

    ''' <summary>
    ''' Sends the 4-byte sector address as command 37 and expects reply 165 with a 2-byte status.
    ''' The status is read back into arData, reused from the request, and logged; its value does not
    ''' change the result.
    ''' </summary>
    Public Function EraseSector(ByVal lAddress As UInteger) As Boolean

        Dim arData(3) As Byte

        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888222), lAddress)
        BinaryHelper.WriteUInt32(arData, 0, lAddress, True)

        If (SendCommand(37, arData, 4) = False) Then Return False

        SPort.NiceWait(15000)
        If (ReceiveReply(165, arData, 2) = False) Then
            objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888266), lAddress)
            SPort.NiceWait(2000)
            Return False
        End If

        SPort.NiceWait(2000)
        Dim lStatus As UInteger = BinaryHelper.ReadUInt16(arData, 0, True)
        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888359), lStatus)

        Return True

    End Function

    ''' <summary>
    ''' Builds a payload of the 4-byte target address followed by lLen bytes taken from arValues at
    ''' lOffset; for example, lLen 512 gives a 516-byte payload. Command 34 accepts any length, and
    ''' the device answers with an empty reply 162.
    ''' </summary>
    Public Function WriteBlock(ByRef arValues() As Byte, ByVal lOffset As Integer, ByVal lAddress As UInteger, ByVal lLen As Integer) As Boolean

        Dim lFrameLen As Integer = lLen + 4
        Dim arFrame(lFrameLen - 1) As Byte

        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888328), lAddress, lLen)
        BinaryHelper.WriteUInt32(arFrame, 0, lAddress, True)
        SystemUtilities.CopyRange(arFrame, 4, arValues, lOffset, lLen)

        If (SendCommand(34, arFrame, lFrameLen) = False) Then Return False

        SPort.NiceWait(5000)
        If (ReceiveReply(162, Nothing, 0) = False) Then
            SPort.NiceWait(2000)
            Return False
        End If

        SPort.NiceWait(2000)
        Return True

    End Function

    ''' <summary>
    ''' Sends only the checksum as command 35; lAddress and lLen are used for logging alone. An
    ''' empty reply 163 means the device accepted it. In ProcessFrame this compares against the
    ''' staged shadow page without writing anything to memory.
    ''' </summary>
    Public Function VerifyChecksum(ByVal lChecksum As UInteger, ByVal lAddress As UInteger, ByVal lLen As Integer) As Boolean

        Dim arData(3) As Byte

        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888399), lAddress, lLen, lChecksum)
        BinaryHelper.WriteUInt32(arData, 0, lChecksum, True)

        If (SendCommand(35, arData, 4) = False) Then Return False

        If (ReceiveReply(163, Nothing, 0) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388888452))
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sends the page address and the expected CRC as command 36, then waits for a 2-byte status in
    ''' reply 164. In ProcessFrame this is the step that commits the shadow page into memory, so
    ''' ProgramPage uses it in flash mode.
    ''' </summary>
    Public Function ComputeRangeCrc(ByVal lAddress As UInteger, ByVal lChecksum As UInteger) As Boolean

        Dim arData(7) As Byte

        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388888569), lAddress, lChecksum)
        BinaryHelper.WriteUInt32(arData, 0, lAddress, True)
        BinaryHelper.WriteUInt32(arData, 4, lChecksum, True)

        If (SendCommand(36, arData, 8) = False) Then Return False

        SPort.NiceWait(10000)
        If (ReceiveReply(164, arData, 2) = False) Then
            objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895789), lAddress)
            SPort.NiceWait(2000)
            Return False
        End If

        SPort.NiceWait(2000)
        Dim lStatus As UInteger = BinaryHelper.ReadUInt16(arData, 0, True)
        objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895749), lStatus)

        Return True

    End Function

#End Region

#Region "Device Simulation"

    ''' <summary>
    ''' Encodes the simulated version text for reply 129.
    ''' </summary>
    Private Function ToAsciiBytes(ByVal sText As String) As Byte()

        Dim objEncoding As New System.Text.ASCIIEncoding()
        Return objEncoding.GetBytes(sText)

    End Function

    ''' <summary>
    ''' Handles one frame as the device would: command codes below 128 get a reply coded as the
    ''' command plus 128, while reply codes are only logged. lLen goes into ReceiveFrame as a
    ''' capacity of 4096 and comes back as the payload length that IsCommandAllowed checks. The
    ''' function returns False only when receiving fails or the length check fails; refusals are
    ''' sent as status codes and still return True.
    ''' </summary>
    Public Function ProcessFrame() As Boolean

        Dim lLen As Integer = 4096
        Dim sVersion As String = StringTable.GetString(-1388895845)
        Dim bCode As Byte
        Dim lAddress As UInteger
        Dim lCount As Integer
        Dim lChecksum As UInteger
        Dim lStatus As UInteger
        Dim arData() As Byte

        If (ReceiveFrame(bCode, arStreamBuffer, lLen) = False) Then Return False
        ' A known code whose payload length differs from CommandTable is dropped without a reply.
        If (IsCommandAllowed(CommandTable, CommandTable.Length, bCode, lLen) = False) Then Return False

        Select Case bCode

            Case 1
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895810))
                arData = ToAsciiBytes(sVersion)
                ' The reply length is the character count, which equals the byte count for ASCII
                ' text.
                SendReply(129, arData, Fix(sVersion.Length))

            Case 129
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895920), arStreamBuffer)

            Case 2
                lAddress = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                ' The 8-byte payload holds the address and the count as two 32-bit values.
                lCount = BinaryHelper.ReadUInt32(arStreamBuffer, 4, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895876), lAddress, lCount)
                lChecksum = FMemory.ComputeChecksum(lAddress, lCount)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895988), lChecksum)
                BinaryHelper.WriteUInt32(arStreamBuffer, 0, lChecksum, True)
                SendReply(130, arStreamBuffer, 4)

            Case 130
                lChecksum = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895965), lChecksum)

            Case 3
                lAddress = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                lCount = BinaryHelper.ReadUInt16(arStreamBuffer, 4, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388896049), lAddress, lCount)
                ' Reads lCount bytes directly from FMemory; the reply carries exactly the count
                ' that was asked for.
                arData = FMemory.GetData(lAddress, lCount, False)
                SendReply(131, arData, lCount)

            Case 131
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388896098), lLen)

            Case 4
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388896096))
                ' The simulated supply reading is a constant and is not taken from FMemory.
                BinaryHelper.WriteUInt16(arStreamBuffer, 0, 600, True)
                SendReply(132, arStreamBuffer, 2)

            Case 132
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388896182), BinaryHelper.ReadUInt16(arStreamBuffer, 0, True) / 50)

            Case 32
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388888068))
                ' Entering program mode is what allows commands 36 and 37 to change FMemory.
                bProgramMode = True
                If Not bSilent Then SendReply(160, Nothing, 0)

            Case 160
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388896249))

            Case 33
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388896221))
                bProgramMode = False
                If Not bSilent Then SendReply(161, Nothing, 0)

            Case 161
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895289))

            Case 34
                lAddress = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895264), lAddress, lLen - 4)
                ' Only the offset within the 4096-byte page is kept, so writes to any page land in
                ' the same shadow buffer. For example, address 4608 maps to offset 512, and a
                ' 512-byte block (lLen 516) then ends at 1024, which is within range.
                lAddress = lAddress Mod 4096UI
                ' A block that would run past the end of the page is logged and dropped with no
                ' reply.
                If lAddress + lLen - 4 > 4096 Then
                    objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895301))
                Else
                    SystemUtilities.CopyRange(arShadowBuffer, lAddress, arStreamBuffer, 4, lLen - 4)
                    If Not bSilent Then SendReply(162, Nothing, 0)
                End If

            Case 162
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895405))

            Case 36
                lAddress = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                lChecksum = BinaryHelper.ReadUInt32(arStreamBuffer, 4, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895385), lAddress, lChecksum)
                ' The CRC sent must match the whole staged page. Otherwise status 245 is returned
                ' and nothing is written.
                If lChecksum <> BinaryHelper.ComputeCrc(arShadowBuffer, 0, 4096) Then
                    If Not bSilent Then SendReply(245, Nothing, 0)
                Else
                    arData = New Byte(4095) {}
                    ' Loads the current 4096 bytes at lAddress to check whether the staged page
                    ' can be laid over them.
                    FMemory.CopyData(arData, lAddress, 4096, False)
                    Dim bRefused As Boolean = False
                    For lIndex As Integer = 0 To 4095
                        ' AND can only clear bits, so the result equals the shadow byte only if
                        ' every 1 bit of the shadow byte is already set in memory. For example, a
                        ' stored 0xF0 with shadow 0x30 passes, but a shadow of 0x31 fails. Any
                        ' such byte, or program mode being off, refuses the commit with status
                        ' 242.
                        arData(lIndex) = arData(lIndex) And arShadowBuffer(lIndex)
                        If arData(lIndex) <> arShadowBuffer(lIndex) OrElse Not bProgramMode Then
                            If Not bSilent Then SendReply(242, Nothing, 0)
                            bRefused = True
                            Exit For
                        End If
                    Next
                    If Not bRefused Then
                        ' Every byte matched, so arData now equals the shadow page and is written
                        ' in one 4096-byte call.
                        FMemory.SetData(arData, lAddress, 4096)
                        If Not bSilent Then
                            SystemUtilities.SpinWaitMilliseconds(330)
                            ' Status bytes 0 and 1 form the 2-byte value that ComputeRangeCrc
                            ' reads and logs.
                            arStreamBuffer(0) = 0
                            arStreamBuffer(1) = 1
                            SendReply(164, arStreamBuffer, 2)
                        End If
                    End If
                End If

            Case 164
                lStatus = BinaryHelper.ReadUInt16(arStreamBuffer, 0, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895425), lStatus)

            Case 35
                lChecksum = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895501), lChecksum)
                ' Performs the same CRC check as command 36 but commits nothing, which is why
                ' ProgramPage uses command 35 when bFlash is False.
                If lChecksum <> BinaryHelper.ComputeCrc(arShadowBuffer, 0, 4096) Then
                    If Not bSilent Then SendReply(245, Nothing, 0)
                ElseIf Not bSilent Then
                    SystemUtilities.SpinWaitMilliseconds(330)
                    SendReply(163, Nothing, 0)
                End If

            Case 163
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895611))

            Case 37
                lAddress = BinaryHelper.ReadUInt32(arStreamBuffer, 0, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895662), lAddress)
                ' Only in program mode, writes 255 over the region's full length starting at
                ' lAddress. Outside program mode, the device answers 242 instead.
                If bProgramMode Then
                    Dim objRegion As DataRegion = FMemory.GetRegion(lAddress)
                    objRegion.FillBytes(255, lAddress, objRegion.GetLength())
                End If
                If Not bSilent Then
                    SystemUtilities.SpinWaitMilliseconds(330)
                    If Not bProgramMode Then
                        SendReply(242, Nothing, 0)
                    Else
                        arStreamBuffer(0) = 0
                        arStreamBuffer(1) = 1
                        SendReply(165, arStreamBuffer, 2)
                    End If
                End If

            Case 165
                lStatus = BinaryHelper.ReadUInt16(arStreamBuffer, 0, True)
                objLog.AppendTimestampedMessage(MessageCode.Bootloader, StringTable.GetString(-1388895617), lStatus)

            Case Else
                ' Unknown codes get status 255, which HandleStatusCode logs on the host side.
                If Not bSilent Then SendReply(255, Nothing, 0)

        End Select

        Return True

    End Function

    ''' <summary>
    ''' The first table entry with a matching code decides: the frame passes when that entry's
    ''' requirement is -1 or equals lLen. Codes absent from the first lCount entries pass, so status
    ''' codes such as 242 reach ProcessFrame's Case Else. For example, code 2 with an 8-byte payload
    ''' passes, but with 6 bytes it fails.
    ''' </summary>
    Public Function IsCommandAllowed(ByVal arTable() As CommandEntry, ByVal lCount As Integer, ByVal bCode As Byte, ByVal lLen As Integer) As Boolean

        For lIndex As Integer = 0 To lCount - 1
            If arTable(lIndex).Code = bCode Then
                If arTable(lIndex).StateRequirement = -1 OrElse arTable(lIndex).StateRequirement = lLen Then Return True
                Return False
            End If
        Next

        Return True

    End Function

#End Region

#Region "BSL Major Functions"

    ''' <summary>
    ''' Walks the region in 4096-byte pages from its base address; for example, a length of 8192
    ''' gives pages 0 and 1, at the base and at base + 4096. Each page gets one retry, and a page
    ''' that fails twice is logged while the loop moves on; the function returns True once all pages
    ''' have been tried. Progress advances one step per page, matching the range ExecuteUpdate sets.
    ''' </summary>
    Public Function ProgramSegments(ByVal objRegion As DataRegion, ByVal bFlash As Boolean) As Boolean

        For lPage As UInteger = 0 To CUInt(objRegion.GetLength() / 4096 - 1)
            If (ProgramPage(objRegion.GetBaseAddress() + 4096 * lPage, bFlash) = False) Then
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895734))
                If (ProgramPage(objRegion.GetBaseAddress() + 4096 * lPage, bFlash) = False) Then
                    objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895700))
                End If
            End If
            objLog.IncrementProgress(1)
        Next

        Return True

    End Function

    ''' <summary>
    ''' The CRC is taken over the local page before sending. The page then goes out as eight
    ''' 512-byte blocks at offsets 0 to 3584; Math.Min never falls below 512 here. bFlash selects
    ''' the finishing command: ComputeRangeCrc commits the page, while VerifyChecksum only checks
    ''' the staged data.
    ''' </summary>
    Public Function ProgramPage(ByVal lAddress As UInteger, ByVal bFlash As Boolean) As Boolean

        Dim arPage() As Byte = FMemory.GetData(lAddress, 4096, False)
        Dim lChecksum As UInteger = BinaryHelper.ComputeCrc(arPage, 0, 4096)

        For lOffset As UInteger = 0 To 4095 Step 512
            If (WriteBlock(arPage, lOffset, lAddress + lOffset, Math.Min(4096 - lOffset, 512)) = False) Then
                Return False
            End If
        Next

        If bFlash Then
            If (ComputeRangeCrc(lAddress, lChecksum) = False) Then Return False
        ElseIf (VerifyChecksum(lChecksum, lAddress, 4096) = False) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Compares device checksums with FMemory for each region, either once per region or, when
    ''' bDetailed is set, per 256-byte page with one mark per page appended to the log line. False
    ''' means a checksum could not be read. Mismatches still return True and are reported by filling
    ''' lstFailed, which may be Nothing when only the log is wanted.
    ''' </summary>
    Public Function VerifyRegions(ByRef lstFailed As List(Of DataRegion), ByVal bDetailed As Boolean) As Boolean

        Dim lstRegions As List(Of DataRegion) = FMemory.GetRegions(DataRegion.RegionKind.All)
        Dim lDeviceSum As UInteger
        Dim lLocalSum As UInteger

        If lstFailed IsNot Nothing Then lstFailed.Clear()

        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894731))
        If bDetailed Then
            ' Detailed mode counts 256-byte pages across all of FMemory, matching the one
            ' IncrementProgress per page below.
            objLog.SetProgressRange(0, CInt(FMemory.GetTotalSize() / 256))
        Else
            objLog.SetProgressRange(0, lstRegions.Count)
        End If
        objLog.SetProgressValue(0)

        If bDetailed Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894834))
        Else
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894863))
        End If

        For Each objRegion As DataRegion In lstRegions

            Dim bMatch As Boolean = True
            Dim sLine As String

            If bDetailed Then
                sLine = String.Format(StringTable.GetString(-1388894965), objRegion.GetBaseAddress())
                For lPage As UInteger = 0 To CUInt(objRegion.GetLength() / 256 - 1)
                    If (ReadChecksum(lDeviceSum, objRegion.GetBaseAddress() + lPage * 256, 256) = False) Then
                        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894918))
                        Return False
                    End If
                    lLocalSum = FMemory.ComputeChecksum(objRegion.GetBaseAddress() + lPage * 256, 256)
                    If lLocalSum = lDeviceSum Then
                        sLine &= StringTable.GetString(-1388895021)
                    Else
                        bMatch = False
                        sLine &= StringTable.GetString(-1388895013)
                    End If
                    objLog.IncrementProgress(1)
                Next
                objLog.AppendFormattedEntry(MessageCode.Bootloader, sLine)
            Else
                If (ReadChecksum(lDeviceSum, objRegion.GetBaseAddress(), objRegion.GetLength()) = False) Then
                    objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894918))
                    Return False
                End If
                lLocalSum = FMemory.ComputeChecksum(objRegion.GetBaseAddress(), objRegion.GetLength())
                Dim sResult As String
                If lLocalSum = lDeviceSum Then
                    sResult = StringTable.GetString(-1388895037)
                Else
                    sResult = StringTable.GetString(-1388894986)
                    bMatch = False
                End If
                sLine = String.Format(StringTable.GetString(-1388894979), objRegion.GetName(), objRegion.GetLength(), lDeviceSum, lLocalSum, sResult)
                objLog.AppendFormattedEntry(MessageCode.Bootloader, sLine)
                objLog.IncrementProgress(1)
            End If

            If Not bMatch AndAlso lstFailed IsNot Nothing Then lstFailed.Add(objRegion)

        Next

        Return True

    End Function

    ''' <summary>
    ''' Copies lStart through lEnd inclusive from the device into FMemory in 1024-byte chunks; for
    ''' example, 0 to 2559 gives chunks of 1024, 1024 and 512 bytes. Each full chunk first has its
    ''' checksum read, and two specific checksum values let the chunk be filled locally with 255 or
    ''' with 0 instead of being transferred. Other full chunks, and any shorter last chunk, are read
    ''' with one retry. Progress advances by bytes, matching ReadAllRegions' range.
    ''' </summary>
    Public Function ReadRegion(ByVal lStart As UInteger, ByVal lEnd As UInteger) As Boolean

        Dim arBuffer(1023) As Byte
        Dim lChecksum As UInteger

        For lAddress As UInteger = lStart To lEnd Step 1024

            Dim lLen As Integer = Math.Min(1024, lEnd - lAddress + 1)

            If lLen = 1024 Then
                If (ReadChecksum(lChecksum, lAddress, lLen) = False) Then
                    objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895103))
                    Return False
                End If
                If lChecksum = 3090874356UI Then
                    SystemUtilities.FillBytes(arBuffer, 0, 255, 1024)
                ElseIf lChecksum = 4021661486UI Then
                    SystemUtilities.FillBytes(arBuffer, 0, 0, 1024)
                ElseIf (ReadChunk(arBuffer, lAddress, lLen) = False) Then
                    objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895060))
                    If (ReadChunk(arBuffer, lAddress, lLen) = False) Then
                        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895153))
                        Return False
                    End If
                End If
            ElseIf (ReadChunk(arBuffer, lAddress, lLen) = False) Then
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895060))
                If (ReadChunk(arBuffer, lAddress, lLen) = False) Then
                    objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895153))
                    Return False
                End If
            End If

            ' Only the first lLen bytes of the buffer are stored, so a short last chunk ignores
            ' whatever earlier chunks left behind.
            If (FMemory.SetData(arBuffer, lAddress, lLen) = False) Then
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388895122))
                Return False
            End If

            objLog.IncrementProgress(lLen)

        Next

        Return True

    End Function

    ''' <summary>
    ''' With bFlash True, each mismatched region is erased, programmed and committed with command
    ''' 36. With bFlash False, the same data is sent outside program mode and only checked with
    ''' command 35. Only regions whose checksums differ are touched, so a fully matching device
    ''' returns True without any writes.
    ''' </summary>
    Public Function ExecuteUpdate(ByVal bFlash As Boolean) As Boolean

        Dim lstRegions As New List(Of DataRegion)
        Dim dVoltage As Double
        Dim objRegion As DataRegion
        Dim lTotal As Integer

        bWriting = False

        If bFlash Then
            objLog.AppendFormattedEntry(MessageCode.General, StringTable.GetString(-1388895217))
        Else
            objLog.AppendFormattedEntry(MessageCode.General, StringTable.GetString(-1388895191))
        End If

        SystemUtilities.SpinWaitMilliseconds(400)

        ' Collects the regions whose device checksum differs from FMemory; these are the only ones
        ' updated.
        If (VerifyRegions(lstRegions, False) = False) Then Return False

        If lstRegions.Count = 0 Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894212))
            Return True
        End If

        If bCheckVoltage Then
            SPort.SetPower(True)
            SystemUtilities.SpinWaitMilliseconds(300)
            If (ReadVoltage(dVoltage) = False) Then
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894331))
                SPort.SetPower(False)
                Return False
            End If
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894293), dVoltage)
            ' An out-of-range voltage aborts only a flash run; a check run logs it and continues.
            If (IsVoltageInRange(dVoltage) = False) Then
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894352))
                If bFlash Then
                    SPort.SetPower(False)
                    Return False
                End If
            End If
        End If

        ' Flash runs need program mode for erase and commit, while a check run makes sure the
        ' device is out of it.
        If bFlash Then
            If (EnterProgramMode() = False) Then
                If bCheckVoltage Then SPort.SetPower(False)
                Return False
            End If
        ElseIf (ExitProgramMode() = False) Then
            If bCheckVoltage Then SPort.SetPower(False)
            Return False
        End If

        For Each objRegion In lstRegions
            lTotal += objRegion.GetLength()
        Next

        ' Sets one progress step per 4096-byte page, as ProgramSegments counts them.
        objLog.SetProgressRange(0, CInt(lTotal / 4096))
        objLog.SetProgressValue(0)

        While lstRegions.Count > 0

            ' Regions are taken from the end of the list, so they are processed in the reverse of
            ' VerifyRegions' order.
            objRegion = lstRegions(lstRegions.Count - 1)
            lstRegions.RemoveAt(lstRegions.Count - 1)

            If bFlash Then bWriting = True

            ' In flash mode each region is erased first. Any failure leaves program mode and cuts
            ' power before returning False.
            If bFlash AndAlso Not EraseSector(objRegion.GetBaseAddress()) Then
                ExitProgramMode()
                If bCheckVoltage Then SPort.SetPower(False)
                Return False
            End If

            If (ProgramSegments(objRegion, bFlash) = False) Then
                ExitProgramMode()
                If bCheckVoltage Then SPort.SetPower(False)
                Return False
            End If

        End While

        ExitProgramMode()
        If bCheckVoltage Then SPort.SetPower(False)

        objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894457))

        ' A second verification refills the list. Anything still mismatched after a flash run
        ' counts as failure, while a check run reports True regardless.
        If (VerifyRegions(lstRegions, False) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894403))
            Return False
        End If

        If lstRegions.Count = 0 Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894524))
            Return True
        End If

        If bFlash Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894490))
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Logs a per-region comparison without collecting the failed regions.
    ''' </summary>
    Public Function CheckAllRegions() As Boolean

        Return VerifyRegions(Nothing, False)

    End Function

    ''' <summary>
    ''' The resource name is a fixed prefix from StringTable followed by sName. The stream is read
    ''' into a newly sized ImageData, and ImageLength is set to its length.
    ''' </summary>
    Public Function LoadImageResource(ByVal sName As String) As Boolean

        Using objStream As System.IO.Stream = Me.GetType().Assembly.GetManifestResourceStream(StringTable.GetString(-1388894566) & sName)

            ImageLength = objStream.Length
            ReDim ImageData(ImageLength - 1)
            objStream.Read(ImageData, 0, objStream.Length)
        End Using

        Return True

    End Function

    Public Function ReadChunk(ByRef arValues() As Byte, ByVal lAddress As UInteger, ByVal lLen As Integer) As Boolean

        Return ReadBlock(arValues, lAddress, lLen)

    End Function

    ''' <summary>
    ''' FMemory is marked invalid before reading and valid only after every region has been read, so
    ''' a failed read leaves it invalid. When SystemUtilities.TimerReady is set, reading stops at
    ''' the first region ending above address 60000 and returns True with FMemory still invalid.
    ''' </summary>
    Public Function ReadAllRegions() As Boolean

        FMemory.SetValid(False)

        objLog.AppendFormattedEntry(MessageCode.General, StringTable.GetString(-1388894579))
        objLog.SetProgressRange(0, CInt(FMemory.GetTotalSize()))
        objLog.SetProgressValue(0)

        Dim lstRegions As List(Of DataRegion) = FMemory.GetRegions(DataRegion.RegionKind.All)

        For Each objRegion As DataRegion In lstRegions
            If SystemUtilities.TimerReady AndAlso objRegion.GetEndAddress() > 60000 Then Return True
            If (ReadRegion(objRegion.GetBaseAddress(), objRegion.GetEndAddress()) = False) Then
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894559))
                Return False
            End If
        Next

        FMemory.SetValid(True)

        Return True

    End Function

    ''' <summary>
    ''' Both bounds are exclusive, so 11.4 and 12.6 themselves fail.
    ''' </summary>
    Public Shared Function IsVoltageInRange(ByVal dVoltage As Double) As Boolean

        Return (dVoltage > 11.4 AndAlso dVoltage < 12.6)

    End Function

#End Region

#Region "Framing"

    ''' <summary>
    ''' The frame layout is 190, 239, a 16-bit length (high byte first) counting the code byte plus
    ''' the payload, the code, the payload, and one checksum byte holding the low 8 bits of
    ''' BinaryHelper.SumBytes over all preceding bytes. For example, command 33 with no payload is 6
    ''' bytes: 190, 239, 0, 1, 33 and the checksum. arValues may be Nothing only when lLen is 0.
    ''' </summary>
    Private Function SendCommand(ByVal bCode As Byte, ByVal arValues() As Byte, ByVal lLen As Integer) As Boolean

        Dim arFrame(lLen + 5) As Byte

        arFrame(0) = 190
        arFrame(1) = 239
        arFrame(2) = CByte((lLen + 1) >> 8)
        arFrame(3) = CByte((lLen + 1) And 255)
        arFrame(4) = bCode

        For lIndex As Integer = 0 To lLen - 1
            arFrame(lIndex + 5) = arValues(lIndex)
        Next

        arFrame(lLen + 5) = CByte(BinaryHelper.SumBytes(arFrame, 0, lLen + 5, 1, True) And 255UL)

        Return SPort.SendData(arFrame, lLen + 6)

    End Function

    ''' <summary>
    ''' Builds the same frame layout as SendCommand and is used on the device side by ProcessFrame.
    ''' </summary>
    Private Function SendReply(ByVal bCode As Byte, ByVal arValues() As Byte, ByVal lLen As Integer) As Boolean

        Dim arFrame(lLen + 5) As Byte

        arFrame(0) = 190
        arFrame(1) = 239
        arFrame(2) = CByte((lLen + 1) >> 8)
        arFrame(3) = CByte((lLen + 1) And 255)
        arFrame(4) = bCode

        For lIndex As Integer = 0 To lLen - 1
            arFrame(lIndex + 5) = arValues(lIndex)
        Next

        arFrame(lLen + 5) = CByte(BinaryHelper.SumBytes(arFrame, 0, lLen + 5, 1, True) And 255UL)

        Return SPort.SendData(arFrame, lLen + 6)

    End Function

    ''' <summary>
    ''' Reads one frame byte by byte, checking both start bytes, a nonzero length, the payload size
    ''' and the checksum, and logs the specific failure. On entry lLen is the capacity of arValues.
    ''' On success it is the payload length, which is the frame length minus the code byte.
    ''' </summary>
    Private Function ReceiveFrame(ByRef bCode As Byte, ByRef arValues() As Byte, ByRef lLen As Integer) As Boolean

        Dim arHeader(4) As Byte
        Dim arLarge(511) As Byte
        Dim arChecksum(0) As Byte
        Dim arSync1(0) As Byte
        Dim arSync2(0) As Byte
        Dim arLenHi(0) As Byte
        Dim arLenLo(0) As Byte
        Dim arCode(0) As Byte
        Dim arSaved() As Byte
        Dim lFrameLen As Integer
        Dim lSavedLen As Integer

        If (SPort.ReceiveData(arSync1, 1) = False) Then Return False

        arHeader(0) = arSync1(0)
        If arHeader(0) <> 190 Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894631))
            Return False
        End If

        If (SPort.ReceiveData(arSync2, 1) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894598))
            Return False
        End If

        arHeader(1) = arSync2(0)
        If arHeader(1) <> 239 Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894695))
            Return False
        End If

        If (SPort.ReceiveData(arLenHi, 1) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894662))
            Return False
        End If

        arHeader(2) = arLenHi(0)

        If (SPort.ReceiveData(arLenLo, 1) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893733))
            Return False
        End If

        arHeader(3) = arLenLo(0)
        lFrameLen = (CUInt(arHeader(2)) << 8) + arHeader(3)

        If lFrameLen = 0 Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893704))
            Return False
        End If

        If (SPort.ReceiveData(arCode, 1) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893798))
            Return False
        End If

        arHeader(4) = arCode(0)
        bCode = arHeader(4)

        ' Frames with code 176 are read into a local 512-byte buffer, so the caller's buffer is
        ' untouched. After logging, the original buffer and capacity are restored and the next
        ' frame is read in its place, so the caller never receives a 176 frame.
        If bCode = 176 Then
            lSavedLen = lLen
            arSaved = arValues
            lLen = arLarge.Length
            arValues = arLarge
        End If

        lFrameLen = lFrameLen - 1
        ' A payload larger than the capacity is rejected before it is read. For example, a length
        ' field of 7 gives a 6-byte payload, which fails against a capacity of 4.
        If lFrameLen > lLen Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893775))
            If bCode = 176 Then arValues = arSaved
            Return False
        End If

        lLen = lFrameLen
        If lLen > 0 AndAlso Not SPort.ReceiveData(arValues, lLen) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893876), lLen)
            If bCode = 176 Then arValues = arSaved
            Return False
        End If

        If (SPort.ReceiveData(arChecksum, 1) = False) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893927))
            If bCode = 176 Then arValues = arSaved
            Return False
        End If

        ' The checksum covers the five header bytes (start bytes, length and code) plus the
        ' payload, masked to 8 bits, in the same way SendCommand builds it.
        If arChecksum(0) <> ((BinaryHelper.SumBytes(arHeader, 0, 5, 1, True) + BinaryHelper.SumBytes(arValues, 0, lLen, 1, True)) And 255UL) Then
            objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893895))
            If bCode = 176 Then arValues = arSaved
            Return False
        End If

        ' Status codes are logged here but do not fail the frame; callers reject them by comparing
        ' codes.
        HandleStatusCode(bCode, arValues, lLen)

        If bCode = 176 Then
            lLen = lSavedLen
            arValues = arSaved
            Return ReceiveFrame(bCode, arValues, lLen)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Succeeds only when the frame code equals bExpected and the payload length is exactly lLen.
    ''' lLen also serves as the capacity, so a longer reply fails inside ReceiveFrame and a shorter
    ''' one fails here.
    ''' </summary>
    Private Function ReceiveReply(ByVal bExpected As Byte, ByRef arValues() As Byte, ByVal lLen As Integer) As Boolean

        Dim lReceived As Integer = lLen
        Dim bCode As Byte

        If (ReceiveFrame(bCode, arValues, lReceived) = False) Then Return False
        If bCode <> bExpected Then Return False
        If lLen <> lReceived Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Like ReceiveReply, but any payload length up to the capacity in lLen is accepted, and the
    ''' actual length is returned through lLen.
    ''' </summary>
    Private Function ReceiveReplyAnyLength(ByVal bExpected As Byte, ByRef arValues() As Byte, ByRef lLen As Integer) As Boolean

        Dim bCode As Byte

        If (ReceiveFrame(bCode, arValues, lLen) = False) Then Return False
        If bCode <> bExpected Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Only logs; codes other than those listed are ignored.
    ''' </summary>
    Private Sub HandleStatusCode(ByVal bCode As Byte, ByRef arValues() As Byte, ByVal lLen As Integer)

        Select Case bCode
            Case 240
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893986))
            Case 241
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893958))
            Case 242
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894055))
            Case 243
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894047))
            Case 244
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894084))
            Case 245
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388894200))
            Case 255
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893231))
            Case 176
                objLog.AppendFormattedEntry(MessageCode.Bootloader, StringTable.GetString(-1388893199))
                DumpFrame(bCode, arValues, lLen)
        End Select

    End Sub

    ''' <summary>
    ''' Appends each payload byte to one log line, inserting a separator before bytes 16, 32, 48 and
    ''' so on. A 20-byte payload is therefore split after its 16th byte.
    ''' </summary>
    Private Sub DumpFrame(ByVal bCode As Byte, ByVal arValues() As Byte, ByVal lLen As Integer)

        Dim sLine As String = Format(StringTable.GetString(-1388893203), CStr(bCode))

        For lIndex As Integer = 0 To lLen - 1
            If lIndex > 15 AndAlso (lIndex And 15) = 0 Then sLine &= StringTable.GetString(-1388893281)
            sLine &= Format(StringTable.GetString(-1388893311), CStr(arValues(lIndex)))
        Next

        sLine &= Format(StringTable.GetString(-1388893259), StringTable.GetString(-1388890586))
        objLog.AppendFormattedEntry(MessageCode.Bootloader, sLine)

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' StateRequirement holds the exact payload length the code must carry, or -1 for any length,
    ''' as IsCommandAllowed reads it.
    ''' </summary>
    Public NotInheritable Class CommandEntry

        Public Code As Byte
        Public StateRequirement As Integer

        Public Sub New(ByVal bCode As Byte, ByVal lRequirement As Integer)
            Code = bCode
            StateRequirement = lRequirement
        End Sub

    End Class

End Class
