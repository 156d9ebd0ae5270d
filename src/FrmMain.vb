''' <summary>
''' Finds the unit's COM port in the registry and turns a chosen destination into a chain of image
''' reads that drives a progress bar and its label. Load resets the bar and label and stores the
''' port found at that moment. The combo box writes the destination into shared state that the
''' update button later reads. The update button looks up the port again and maps the destination to
''' a channel-plan type. It then reads the main CPU, RM CPU, FPGA and channel-plan images through
''' ReadImage, which stops the chain at the first failure.
''' </summary>
Public Class FrmMain

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitProgressBar()
        InitProgressBarMsg()
        ' The version-detail message reports this port, so it reflects the unit present when the
        ' form loaded.
        strSelectComPort = FindComPort()
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : 接続されたユニットの COM ポートをレジストリから探す
    '戻り値   : 最初に見つかったポート名 (無ければ "")
    '-----------------------------------------------------------------------------------------------------------------
    Private Function FindComPort() As String
        ' Every subkey of this key is treated as a device instance, and the first one in
        ' GetSubKeyNames order that has a port name wins.
        Using keyDevice = My.Computer.Registry.LocalMachine.OpenSubKey(PATH_REG & PATH_DWM_02N)
            If keyDevice Is Nothing Then Return ""
            For Each strInstance As String In keyDevice.GetSubKeyNames()
                Using keyParam = keyDevice.OpenSubKey(strInstance & PATH_DEVICE_PARAM)
                    ' An instance without the parameters subkey gives Nothing here through ?., so
                    ' it is skipped rather than throwing.
                    Dim objPort As Object = keyParam?.GetValue(STR_PORTNAME)
                    ' The registry Object is returned as the String result by implicit conversion.
                    If objPort IsNot Nothing Then Return objPort
                End Using
            Next
        End Using
        Return ""
    End Function

    Private Sub MnuVersionInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuVersionInfo.Click
        SubMsg(MSG_VERSION, "")
    End Sub

    Private Sub MnuVersionDetail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuVersionDetail.Click
        SubMsg(MSG_VERSION_DETAIL, "")
    End Sub

    Private Sub CmbDestination_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbDestination.SelectedIndexChanged
        ' BtnUpdate reads this shared value; before any selection it keeps its default, which
        ' matches no destination.
        strSelectDestination = CmbDestination.Text
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : 書込み先のイメージを順に読み込む (ユニットへの転送はこのプロジェクトに無い)
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub BtnUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnUpdate.Click
        Dim intType As Integer

        ' Looking the port up again catches a unit removed after load, and the error exits before
        ' the bar is shown.
        strSelectComPort = FindComPort()
        If strSelectComPort = "" Then
            SubMsg(MSG_ERR_CONNECT, "")
            Exit Sub
        End If

        ' For example, the default "Nothing" matches no STR_ constant, falls to Case Else and
        ' shows the destination error.
        Select Case strSelectDestination
            Case STR_J_WL
                intType = TYPE_CH_PLAN_J_WL
            Case STR_J_WM
                intType = TYPE_CH_PLAN_J_WM
            Case STR_J_WH
                intType = TYPE_CH_PLAN_J_WH
            Case STR_JB
                intType = TYPE_CH_PLAN_JB
            Case STR_J_1_2G
                intType = TYPE_CH_PLAN_J_1_2G
            Case STR_CE2127
                intType = TYPE_CH_PLAN_CE2127
            Case STR_CE3338
                intType = TYPE_CH_PLAN_CE3338
            Case STR_CE4248
                intType = TYPE_CH_PLAN_CE4248
            Case STR_U1424
                intType = TYPE_CH_PLAN_U1424
            Case STR_U3040
                intType = TYPE_CH_PLAN_U3040
            Case STR_U4250
                intType = TYPE_CH_PLAN_U4250
            Case Else
                SubMsg(MSG_ERR_DESTINATION, "")
                Exit Sub
        End Select

        ControlVisibleProgressBar(True)
        ControlBarStyleProgressBar(STYLE_BLOCKS)
        ' AndAlso skips the remaining reads after the first False, and each value is the absolute
        ' bar position reached once that image has loaded.
        If ReadImage("main CPU", Function() Read_Resource_CPU(PRODUCT, TYPE_MAIN_CPU), 25) AndAlso
           ReadImage("RM CPU", Function() Read_Resource_CPU(PRODUCT, TYPE_RM_CPU), 50) AndAlso
           ReadImage("FPGA", AddressOf Read_Resource_FPGA, 75) AndAlso
           ReadImage("channel plan " & strSelectDestination, Function() Read_Resource_Channel_Plan(PRODUCT, intType), 100) Then
            ' Runs only when all four reads succeed.
            PutProgressBarMsg("Images for " & strSelectDestination & " are ready for the unit on " & strSelectComPort & ".")
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : イメージを 1 つ読み込み、プログレスバーを進める
    '引数     : イメージ名, 読込み関数, 読込み後のバーの値
    '戻り値   : 読込み結果 (失敗時はメッセージを表示し、バーを初期化する)
    '-----------------------------------------------------------------------------------------------------------------
    Private Function ReadImage(ByVal strImage As String, ByVal fnRead As Func(Of Boolean), ByVal intValue As Integer) As Boolean
        PutProgressBarMsg("Reading the " & strImage & " image...")
        ' Resetting the bar and the label on failure leaves no partial progress shown, and the
        ' False return ends the caller's chain.
        If Not fnRead() Then
            SubMsg(MSG_ERR_UPDATE, "")
            InitProgressBar()
            InitProgressBarMsg()
            Return False
        End If
        SetProgressBarValue(intValue)
        Return True
    End Function

End Class
