' Loads Intel HEX text that is stored as project resources into page arrays used elsewhere:
' channel-plan data goes into 32-byte Eeprom pages, and CPU or FPGA data goes into 256-byte
' FlashRom pages. Each reader resets the shared address and page state, picks a resource string
' and normalises its line endings. It then pulls one line at a time through IsReadComplete and
' acts on the record type. The channel-plan and FPGA readers fill a staging buffer, append a page
' each time it fills and flush the remainder at the EOF record, while the CPU reader places each
' byte straight into the page its address selects.
Option Compare Text
Option Explicit On

Module modFile

    '-----------------------------------------------------------------------------------------------------------------
    '定数定義
    '-----------------------------------------------------------------------------------------------------------------
    Private Const PAGE_DATA_SIZE_CPU As Short = &HFF& + 1
    Private Const PAGE_DATA_SIZE_EEPROM As Short = &H1F& + 1

    ''' <summary>
    ''' All three readers share these and reset them at the start. OffsetAddress holds the upper
    ''' address part (a linear block number or a segment base), CurrentAddress the byte being
    ''' stored, PageDataIndex the slot in the staging page, and StartAddress the first address of a
    ''' finished page.
    ''' </summary>
    Private OffsetAddress As Integer, CurrentAddress As Integer, StartAddress As Integer, PageDataIndex As Integer
    ''' <summary>
    ''' These hold one page each and are reset to &amp;HFF after their page is copied out, so slots
    ''' no record writes read as &amp;HFF.
    ''' </summary>
    Private PageData(PAGE_DATA_SIZE_CPU - 1) As Short, PageDataEeprom(PAGE_DATA_SIZE_EEPROM - 1) As Short

    ''' <summary>
    ''' Fills Eeprom with the channel plan for tgt and type, one element per 32-byte page in file
    ''' order, each with its PageStartAddress. Only PRODUCT_DWM_02N is accepted. A type with no
    ''' matching case leaves the string empty, so the loop ends at once and the result is True with
    ''' a single all-&amp;HFF page.
    ''' </summary>
    Public Function Read_Resource_Channel_Plan(ByVal tgt As Short, ByVal type As Integer) As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        '機能     : リソースファイルを読み込み変数に格納する
        '-----------------------------------------------------------------------------------------------------------------
        Dim sRecordType As Short, ByteCount As Short, i As Short
        Dim ReadIndex As Long, LineSize As Long, Index As Object, StrResource As String
        ' Any runtime error while parsing jumps to Err_Read and returns False.
        On Error GoTo Err_Read
        StrResource = ""

        ' Eeprom starts with one page filled with &HFF, so a file with no data still yields one
        ' page.
        ReDim Eeprom(0)
        Eeprom(0).Initialize()

        For i = 0 To UBound(PageDataEeprom)
            PageDataEeprom(i) = &HFF
            Eeprom(0).data(i) = PageDataEeprom(i)
        Next i

        OffsetAddress = 0
        PageDataIndex = 0
        CurrentAddress = 0
        StartAddress = 0

        Dim LineBuffer As String = ""
        ' ReadIndex is the 1-based read position in StrResource, and IsReadComplete moves it
        ' past each line.
        ReadIndex = 1
        Select Case tgt
            Case PRODUCT_DWM_02N
                Select Case type
                    Case TYPE_CH_PLAN_J_WL
                        StrResource = My.Resources.Resource1.Channel_Plan_WL__V2_130918A
                    Case TYPE_CH_PLAN_J_WM
                        StrResource = My.Resources.Resource1.Channel_Plan_WM__V2_130820A
                    Case TYPE_CH_PLAN_J_WH
                        StrResource = My.Resources.Resource1.Channel_Plan_WH__V2_130820A
                    Case TYPE_CH_PLAN_JB
                        StrResource = My.Resources.Resource1.Channel_Plan_JB__V2_130321A
                    Case TYPE_CH_PLAN_J_1_2G
                        StrResource = My.Resources.Resource1.Channel_Plan_1_2G__V2_130918A
                    Case TYPE_CH_PLAN_CE2127
                        StrResource = My.Resources.Resource1.Channel_Plan_CE21_27__V2_150714A
                    Case TYPE_CH_PLAN_CE3338
                        StrResource = My.Resources.Resource1.Channel_Plan_CE33_38__V2_150226A
                    Case TYPE_CH_PLAN_CE4248
                        StrResource = My.Resources.Resource1.Channel_Plan_CE42_48__V2_150226A
                    Case TYPE_CH_PLAN_U1424
                        StrResource = My.Resources.Resource1.Channel_Plan_U14_25__V2_150226A
                    Case TYPE_CH_PLAN_U3040
                        StrResource = My.Resources.Resource1.Channel_Plan_U30_41__V2_150226A
                    Case TYPE_CH_PLAN_U4250
                        StrResource = My.Resources.Resource1.Channel_Plan_U42_51__V2_150226A
                End Select
            Case Else
                Return False
        End Select

        ' IsReadComplete splits only on LF, so without this each line would keep a trailing CR.
        StrResource = StrResource.Replace(vbCrLf, vbLf)

        Do Until IsReadComplete(StrResource, LineBuffer, ReadIndex, LineSize) = True

            ' Intel HEX columns are fixed: character 1 is the start mark, 2-3 the byte count, 4-7
            ' the address, 8-9 the record type, and data starts at 10. The trailing & makes Val
            ' read the digits as a Long, so FFFF gives 65535 rather than -1.
            sRecordType = Val("&H" & Mid(LineBuffer, 8, 2) & "&")

            Select Case sRecordType

                Case RECORD_EXTEND_LINEAR
                    ' This is the upper 16 address bits, so a full address is OffsetAddress *
                    ' 65536 + CurrentAddress.
                    OffsetAddress = Val("&H" & Mid(LineBuffer, 10, 4) & "&")
                    PageDataIndex = 0
                    CurrentAddress = 0

                Case RECORD_DATA
                    ByteCount = Val("&H" & Mid(LineBuffer, 2, 2) & "&")
                    CurrentAddress = Val("&H" & Mid(LineBuffer, 4, 4) & "&")

                    If (tgt = PRODUCT_DWT_B01 Or tgt = PRODUCT_DWT_P01 Or tgt = PRODUCT_DWR_S01D) Then
                        ' Data must lie in &H200..&HFFF for these products and in &H200..&H1FFF
                        ' otherwise. Any other address ends the load with False, and Eeprom keeps
                        ' whatever pages were already built.
                        If CurrentAddress < &H200S Or CurrentAddress > &HFFFS Then
                            Return False 'アドレスが範囲外の場合
                        End If
                    Else
                        If CurrentAddress < &H200S Or CurrentAddress > &H1FFFS Then
                            Return False 'アドレスが範囲外の場合
                        End If
                    End If

                    ' The low five address bits give the slot in the 32-byte page, so a record at
                    ' &H1E4 starts at slot 4.
                    PageDataIndex = Val("&H" & Mid(LineBuffer, 4, 4) & "&") And &H1F&
                    For Index = 0 To ByteCount - 1
                        PageDataEeprom(PageDataIndex) = Val("&H" & Mid(LineBuffer, 10 + Index * 2, 2) & "&")
                        PageDataIndex = PageDataIndex + 1
                        ' When the page is full, CurrentAddress is still the byte just stored, so
                        ' the page began 31 bytes earlier. For example, 32 bytes from &H200 finish
                        ' at &H21F, giving StartAddress &H200. A fresh element is then appended
                        ' for the next page.
                        If PageDataIndex = PAGE_DATA_SIZE_EEPROM Then
                            PageDataIndex = 0
                            StartAddress = OffsetAddress * 65536 + CurrentAddress - 31
                            Eeprom(UBound(Eeprom)).PageStartAddress = StartAddress
                            For i = 0 To UBound(PageDataEeprom)
                                Eeprom(UBound(Eeprom)).data(i) = PageDataEeprom(i)
                                PageDataEeprom(i) = &HFF
                            Next i
                            ReDim Preserve Eeprom(UBound(Eeprom) + 1)
                            Eeprom(UBound(Eeprom)).Initialize()
                        End If
                        CurrentAddress = CurrentAddress + 1
                    Next Index

                Case RECORD_EOF

                    ' This flushes the partial page. CurrentAddress is one past the last byte and
                    ' PageDataIndex is the slot after it, so bytes up to &H20F give &H210 - &H10 =
                    ' &H200. If the last page had just filled, PageDataIndex is 0 and this writes
                    ' an all-&HFF page that starts at the next address.
                    StartAddress = OffsetAddress * 65536 + CurrentAddress - PageDataIndex
                    Eeprom(UBound(Eeprom)).PageStartAddress = StartAddress
                    For i = 0 To UBound(PageDataEeprom)
                        Eeprom(UBound(Eeprom)).data(i) = PageDataEeprom(i)
                        PageDataEeprom(i) = &HFF
                    Next i

                    ' When the data ran past the address limit, the last element is removed. For
                    ' example, a final page ending at &H1FFF leaves CurrentAddress at &H2000, so
                    ' the trailing all-&HFF page is dropped.
                    If (tgt = PRODUCT_DWT_B01 Or tgt = PRODUCT_DWT_P01 Or tgt = PRODUCT_DWR_S01D) Then
                        If CurrentAddress > &HFFFS Then
                            ReDim Preserve Eeprom(UBound(Eeprom) - 1)
                        End If
                    Else
                        If CurrentAddress > &H1FFFS Then
                            ReDim Preserve Eeprom(UBound(Eeprom) - 1)
                        End If
                    End If

                    PageDataIndex = 0

            End Select
        Loop

        Return True
' On Error jumps here, and any pages built before the error stay in the arrays.
Err_Read:
        Return False
    End Function


    ''' <summary>
    ''' Fills FlashRom with the image for tgt and type, where page n covers addresses n*256 to
    ''' n*256+255. ReadFlashRom grows alongside it, so both keep the same upper bound. An unknown
    ''' target or type returns False.
    ''' </summary>
    Public Function Read_Resource_CPU(ByVal tgt As Short, ByVal type As Integer) As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        '機能     : リソースファイルを読み込み変数に格納する
        '-----------------------------------------------------------------------------------------------------------------
        Dim sRecordType As Short, ByteCount As Short, Index As Object, i As Short
        Dim ReadIndex As Long, LineSize As Long
        Dim StrResource As String

        On Error GoTo Err_Read

        ' Page 0 of FlashRom starts as &HFF and page 0 of ReadFlashRom as 0, while later pages of
        ' both are filled with &HFF.
        ReDim FlashRom(0)
        FlashRom(0).Initialize()
        ReDim ReadFlashRom(0)
        ReadFlashRom(0).Initialize()

        For i = 0 To UBound(PageData)
            PageData(i) = &HFF
            FlashRom(0).data(i) = PageData(i)
            ReadFlashRom(0).data(i) = 0
        Next i

        OffsetAddress = 0
        PageDataIndex = 0
        CurrentAddress = 0
        StartAddress = 0

        Dim LineBuffer As String = ""
        ReadIndex = 1

        Select Case tgt
            Case PRODUCT_DWM_02N
                Select Case type
                    Case TYPE_MAIN_CPU
                        StrResource = My.Resources.Resource1.DWM_02N_CPU_V1_14_180510A
                    Case TYPE_RM_CPU
                        StrResource = My.Resources.Resource1.DWT_B01_RM_130805A
                    Case Else
                        Return False
                End Select
            Case Else
                Return False
        End Select

        StrResource = StrResource.Replace(vbCrLf, vbLf)

        Do Until IsReadComplete(StrResource, LineBuffer, ReadIndex, LineSize) = True

            sRecordType = Val("&H" & Mid(LineBuffer, 8, 2) & "&")

            ' Only segment and data records are handled here, and EOF is ignored, so reading stops
            ' only when no line feed remains.
            Select Case sRecordType

                Case RECORD_EXTEND_SEG
                    ' This segment times 16 is the base added to every following data address.
                    OffsetAddress = Val("&H" & Mid(LineBuffer, 10, 4) & "&") * &H10&

                Case RECORD_DATA
                    ByteCount = Val("&H" & Mid(LineBuffer, 2, 2) & "&")
                    CurrentAddress = Val("&H" & Mid(LineBuffer, 4, 4) & "&") + OffsetAddress

                    For Index = 0 To ByteCount - 1

                        ' Pages are appended until the one holding CurrentAddress exists, so gaps
                        ' in the file become all-&HFF pages. For example, segment &H1000 with
                        ' address &H1234 gives &H11234, which is page &H112, byte &H34.
                        Do While UBound(FlashRom) < CurrentAddress \ PAGE_DATA_SIZE_CPU
                            ReDim Preserve FlashRom(UBound(FlashRom) + 1)
                            FlashRom(UBound(FlashRom)).Initialize()
                            ReDim Preserve ReadFlashRom(UBound(ReadFlashRom) + 1)
                            ReadFlashRom(UBound(ReadFlashRom)).Initialize()
                            ' The upper bound 255 is the last slot of a PAGE_DATA_SIZE_CPU page.
                            For i = 0 To 255
                                FlashRom(UBound(FlashRom)).data(i) = &HFF
                                ReadFlashRom(UBound(ReadFlashRom)).data(i) = &HFF
                            Next i
                            FlashRom(UBound(FlashRom)).PageStartAddress = UBound(FlashRom) * PAGE_DATA_SIZE_CPU
                            ReadFlashRom(UBound(ReadFlashRom)).PageStartAddress = UBound(ReadFlashRom) * PAGE_DATA_SIZE_CPU
                        Loop
                        FlashRom(CurrentAddress \ PAGE_DATA_SIZE_CPU).data(CurrentAddress Mod PAGE_DATA_SIZE_CPU) = Val("&H" & Mid(LineBuffer, 10 + Index * 2, 2) & "&")
                        CurrentAddress = CurrentAddress + 1
                    Next Index

            End Select
        Loop

        Return True
Err_Read:
        Return False
    End Function


    ''' <summary>
    ''' Loads the single FPGA resource into FlashRom with the same staged-page scheme as the
    ''' channel-plan reader, but with 256-byte pages and no address range check. ReadFlashRom is not
    ''' touched.
    ''' </summary>
    Public Function Read_Resource_FPGA() As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        '機能     : リソースファイルを読み込み変数に格納する
        '-----------------------------------------------------------------------------------------------------------------
        Dim sRecordType As Short, ByteCount As Short, Index As Object, i As Short
        Dim ReadIndex As Long, LineSize As Long
        Dim StrResource As String = ""

        On Error GoTo Err_Read

        ReDim FlashRom(0)
        FlashRom(0).Initialize()

        For i = 0 To UBound(PageData)
            PageData(i) = &HFF
            FlashRom(0).data(i) = PageData(i)
        Next i

        OffsetAddress = 0
        PageDataIndex = 0
        CurrentAddress = 0
        StartAddress = 0

        Dim LineBuffer As String = ""
        ReadIndex = 1

        StrResource = My.Resources.Resource1.DWM_02N_FPGA_171017A

        StrResource = StrResource.Replace(vbCrLf, vbLf)

        Do Until IsReadComplete(StrResource, LineBuffer, ReadIndex, LineSize) = True

            sRecordType = Val("&H" & Mid(LineBuffer, 8, 2) & "&")

            Select Case sRecordType

                Case RECORD_EXTEND_LINEAR
                    OffsetAddress = Val("&H" & Mid(LineBuffer, 10, 4) & "&")
                    PageDataIndex = 0
                    CurrentAddress = 0

                Case RECORD_DATA
                    ByteCount = Val("&H" & Mid(LineBuffer, 2, 2) & "&")
                    CurrentAddress = Val("&H" & Mid(LineBuffer, 4, 4) & "&")
                    ' The low eight address bits give the slot in the 256-byte page.
                    PageDataIndex = Val("&H" & Mid(LineBuffer, 4, 4) & "&") And &HFF&
                    For Index = 0 To ByteCount - 1

                        PageData(PageDataIndex) = Val("&H" & Mid(LineBuffer, 10 + Index * 2, 2) & "&")
                        PageDataIndex = PageDataIndex + 1
                        ' The page began 255 bytes before the byte just stored, so a page filled
                        ' from &H0100 finishes at &H01FF and starts at &H0100.
                        If PageDataIndex = PAGE_DATA_SIZE_CPU Then
                            PageDataIndex = 0
                            StartAddress = OffsetAddress * 65536 + CurrentAddress - 255
                            FlashRom(UBound(FlashRom)).PageStartAddress = StartAddress
                            For i = 0 To UBound(PageData)
                                FlashRom(UBound(FlashRom)).data(i) = PageData(i)
                                PageData(i) = &HFF
                            Next i
                            ReDim Preserve FlashRom(UBound(FlashRom) + 1)
                            FlashRom(UBound(FlashRom)).Initialize()
                        End If
                        CurrentAddress = CurrentAddress + 1
                    Next Index

                Case RECORD_EOF

                    ' This flush works as in the channel-plan EOF case. With PageDataIndex at 0 it
                    ' writes a trailing all-&HFF page at the next address, and that page is kept.
                    StartAddress = OffsetAddress * 65536 + CurrentAddress - PageDataIndex
                    FlashRom(UBound(FlashRom)).PageStartAddress = StartAddress
                    For i = 0 To UBound(PageData)
                        FlashRom(UBound(FlashRom)).data(i) = PageData(i)
                        PageData(i) = &HFF
                    Next i

                    PageDataIndex = 0

            End Select
        Loop

        Return True
Err_Read:
        Return False
    End Function


    ''' <summary>
    ''' Copies the next LF-terminated line, from the 1-based pStartIndex, into pLine and returns
    ''' False. Returns True once no LF remains. Text after the last LF is never returned, so the
    ''' final record needs a trailing line feed.
    ''' </summary>
    Private Function IsReadComplete(ByRef pStrRsrc As String, ByRef pLine As String, _
                                    ByRef pStartIndex As Long, ByRef pBackGetSize As Long) As Boolean
        '-----------------------------------------------------------------------------------------------------------------
        '機能     : 終了超過判定
        '-----------------------------------------------------------------------------------------------------------------
        Dim lIndex As Long

        lIndex = InStr(CInt(pStartIndex), pStrRsrc, vbLf)

        ' This length includes the LF. With pStartIndex 1 and the LF at 44, it is 44, pLine gets
        ' 43 characters and the next read starts at 45. When no LF is found the value is not used.
        pBackGetSize = lIndex - pStartIndex + 1&
        If lIndex > 0& Then

            ' 終端文字までのサイズでデータを読み取る
            pLine = Mid(pStrRsrc, CInt(pStartIndex), CInt(pBackGetSize - 1&))

            ' 読み込みバッファの開始インデックスを更新
            pStartIndex = pStartIndex + pBackGetSize

            ' 終了していない
            IsReadComplete = False
        Else
            ' 終了済み
            IsReadComplete = True

        End If

    End Function

End Module
