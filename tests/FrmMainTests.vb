''' <summary>
''' Exercises FrmMain as a user would, through TestBase's default form and its registry unit entry.
''' ShownMessage captures the caption and text of the message box that a click or a SubMsg call
''' opens. The tests cover the start state, both version menus, a successful update, its two error
''' paths, and the message texts. Call order matters here. A port is read at Load, so the version
''' test plugs the unit in before Show. The update test can plug it in after Show because the click
''' looks the port up again.
''' </summary>
Public Class FrmMainTests
    Inherits TestBase

    <Fact>
    Public Sub StartShowsTitleWithHiddenBarAndEmptyLabel()
        Main.Show()
        Assert.Equal("DWM-02N 1.14 Updater", Main.Text)
        Assert.False(Main.PrgBarUpdate.Visible)
        Assert.Equal("", Main.LblProgress.Text)
    End Sub

    <Fact>
    Public Sub VersionMenuShowsVersionAndDetailWithDestinationAndUnitPort()
        PlugInUnit("COM9")
        Main.Show()
        Main.CmbDestination.SelectedItem = STR_CE2127
        ' Index 1 of the captured pair is the message text and index 0 is the caption.
        Assert.Equal("DWM-02N 1.14 Updater", ShownMessage(AddressOf Main.MnuVersionInfo.PerformClick)(1))
        Dim detail = ShownMessage(AddressOf Main.MnuVersionDetail.PerformClick)(1)
        Assert.Contains("Destination: CE2127", detail)
        Assert.Contains("COM Port: COM9", detail)
    End Sub

    <Fact>
    Public Sub VersionDetailWithoutUnitShowsNothingForPort()
        Main.Show()
        ' With no registry entry, the port lookup returns "", and the detail reports it as
        ' Nothing.
        Assert.Contains("COM Port: Nothing", ShownMessage(AddressOf Main.MnuVersionDetail.PerformClick)(1))
    End Sub

    <Fact>
    Public Sub UpdateReadsEveryImageForChosenDestination()
        Main.Show()
        PlugInUnit("COM9")
        Main.CmbDestination.SelectedItem = STR_CE2127
        ' Nothing means no message box appeared, so every read in the chain succeeded.
        Assert.Null(ShownMessage(AddressOf Main.BtnUpdate.PerformClick))
        ' The CE2127 placeholder fills its pages with TYPE_CH_PLAN_CE2127; the FPGA image is read last.
        Assert.Equal(&H200, Eeprom(0).PageStartAddress)
        Assert.Equal(TYPE_CH_PLAN_CE2127, Eeprom(0).data(31))
        Assert.Equal(&H10000, FlashRom(0).PageStartAddress)
        Assert.Equal(&HF0S, FlashRom(0).data(0))
        Assert.True(Main.PrgBarUpdate.Visible)
        ' The last ReadImage sets 100, which the test expects to equal the bar's Maximum.
        Assert.Equal(Main.PrgBarUpdate.Maximum, Main.PrgBarUpdate.Value)
        Assert.Contains("CE2127", Main.LblProgress.Text)
        Assert.Contains("COM9", Main.LblProgress.Text)
    End Sub

    <Fact>
    Public Sub UpdateWithoutUnitShowsConnectError()
        Main.Show()
        Main.CmbDestination.SelectedItem = STR_CE2127
        Assert.StartsWith("Please identify connection between DWM-02N and PC.", ShownMessage(AddressOf Main.BtnUpdate.PerformClick)(1))
        ' The bar stays hidden because the connect check exits before the bar is made visible.
        Assert.False(Main.PrgBarUpdate.Visible)
    End Sub

    <Fact>
    Public Sub UpdateWithoutDestinationShowsDestinationError()
        PlugInUnit("COM9")
        Main.Show()
        ' No selection leaves the destination at its default, which reaches Case Else.
        Assert.Equal("Unknown destination was detected.", ShownMessage(AddressOf Main.BtnUpdate.PerformClick)(1))
        Assert.False(Main.PrgBarUpdate.Visible)
    End Sub

    <Fact>
    Public Sub SubMsgTitlesWithMainWindowAndTextsFollowProduct()
        ' The caption of every SubMsg box is the main window's title.
        Assert.Equal({Main.Text, "DWM-02N 1.14 Updater"}, ShownMessage(Sub() SubMsg(MSG_VERSION, "")))
        Assert.StartsWith("Please identify connection between DWM-02N and PC.", ShownMessage(Sub() SubMsg(MSG_ERR_CONNECT, ""))(1))
        Assert.Equal("An error occurred during update. After rebooting DWM-02N, please update it again.", ShownMessage(Sub() SubMsg(MSG_ERR_UPDATE, ""))(1))
        ' A message number that SubMsg does not know gives an empty text.
        Assert.Equal("", ShownMessage(Sub() SubMsg(999, ""))(1))
    End Sub

End Class
