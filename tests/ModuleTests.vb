''' <summary>
''' Calls the image readers and the bar-style helper directly, without the form's update flow.
''' Channel-plan data lands in Eeprom pages of 32 bytes, and CPU and FPGA data land in FlashRom.
''' Addresses come from extended segment or extended linear records, and bytes that no record writes
''' hold &amp;HFF. The tests also check that an unlisted product or image type makes a reader return
''' False. Finally, they check that only the three style constants change the bar style.
''' </summary>
Public Class ModuleTests
    Inherits TestBase

    <Fact>
    Public Sub ChannelPlanPagesBy32BytesAndFillsUnwrittenBytes()
        Assert.True(Read_Resource_Channel_Plan(PRODUCT_DWM_02N, TYPE_CH_PLAN_J_WL))
        ' A UBound of 1 means two pages, the second opened by the last data record.
        Assert.Equal(1, UBound(Eeprom))
        Assert.Equal(&H200, Eeprom(0).PageStartAddress)
        Assert.Equal(TYPE_CH_PLAN_J_WL, Eeprom(0).data(31))
        ' The last record holds 4 bytes; the EOF record closes the open page at 0x220.
        Assert.Equal(&H220, Eeprom(1).PageStartAddress)
        Assert.Equal(TYPE_CH_PLAN_J_WL, Eeprom(1).data(3))
        Assert.Equal(&HFFS, Eeprom(1).data(4))
    End Sub

    <Fact>
    Public Sub CpuImageAddsExtendedSegmentOffsetAndFillsGaps()
        Assert.True(Read_Resource_CPU(PRODUCT, TYPE_MAIN_CPU))
        Assert.Equal(&HC0S, FlashRom(0).data(0))
        ' Segment 0x1000 puts the record at 0x0034 on address 0x10034: page 0x100, slot 0x34.
        Assert.Equal(&H100, UBound(FlashRom))
        ' ReadFlashRom is sized to match FlashRom.
        Assert.Equal(UBound(FlashRom), UBound(ReadFlashRom))
        Assert.Equal(&H10000, FlashRom(&H100).PageStartAddress)
        Assert.Equal(&HC4S, FlashRom(&H100).data(&H34))
        Assert.Equal(&HFFS, FlashRom(&H100).data(&H33))
        ' Pages between written ones still exist and hold only fill bytes.
        Assert.Equal(&HFFS, FlashRom(1).data(0))
    End Sub

    <Fact>
    Public Sub FpgaImagePageStartsAtExtendedLinearAddress()
        Assert.True(Read_Resource_FPGA())
        Assert.Equal(0, UBound(FlashRom))
        Assert.Equal(&H10000, FlashRom(0).PageStartAddress)
        Assert.Equal(&HFES, FlashRom(0).data(14))
        ' Byte 16 lies past the written data, so it still holds the fill value.
        Assert.Equal(&HFFS, FlashRom(0).data(16))
    End Sub

    <Fact>
    Public Sub UnlistedTargetOrTypeFailsTheRead()
        Assert.False(Read_Resource_CPU(PRODUCT_DWT_B01, TYPE_MAIN_CPU))
        Assert.False(Read_Resource_CPU(PRODUCT, 2))
        Assert.False(Read_Resource_Channel_Plan(PRODUCT_DWT_B01, TYPE_CH_PLAN_J_WL))
    End Sub

    <Fact>
    Public Sub BarStyleFollowsStyleConstantsAndIgnoresOthers()
        ControlBarStyleProgressBar(STYLE_MARQUEE)
        Assert.Equal(ProgressBarStyle.Marquee, Main.PrgBarUpdate.Style)
        ControlBarStyleProgressBar(STYLE_CONTINUOUS)
        Assert.Equal(ProgressBarStyle.Continuous, Main.PrgBarUpdate.Style)
        ' 0 matches no style constant, so the previous Continuous style stays.
        ControlBarStyleProgressBar(0)
        Assert.Equal(ProgressBarStyle.Continuous, Main.PrgBarUpdate.Style)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        Assert.Equal(ProgressBarStyle.Blocks, Main.PrgBarUpdate.Style)
    End Sub

End Class
