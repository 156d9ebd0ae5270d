' Wraps the main form's PrgBarUpdate progress bar and LblProgress label, so other code can reset,
' style, show, hide and set the bar and its message text without touching the controls.
' InitProgressBar resets the bar's value and hides it. As WinForms controls, both must only be
' changed on the thread that owns FrmMain.
Option Explicit On

Module modProgressBar

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : プログレスバー初期処理
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub InitProgressBar()
        ' 初期化
        FrmMain.PrgBarUpdate.Value = 0
        ' 非表示
        FrmMain.PrgBarUpdate.Visible = False
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : プログレスバーのスタイル
    '引数     : スタイル
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub ControlBarStyleProgressBar(ByVal style As Integer)
        ' Only the STYLE_ values change the style. Other values leave it unchanged.
        Select Case style
            ' In Marquee style the bar animates regardless of Value, so SetProgressBarValue shows
            ' no visible change.
            Case STYLE_BLOCKS
                FrmMain.PrgBarUpdate.Style = ProgressBarStyle.Blocks
            Case STYLE_CONTINUOUS
                FrmMain.PrgBarUpdate.Style = ProgressBarStyle.Continuous
            Case STYLE_MARQUEE
                FrmMain.PrgBarUpdate.Style = ProgressBarStyle.Marquee
        End Select
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : プログレスバーの表示/非表示
    '引数     : 表示/非表示
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub ControlVisibleProgressBar(ByVal bVisible As Boolean)
        ' This changes visibility only, keeping the current value and style, whereas
        ' InitProgressBar also zeroes the value.
        FrmMain.PrgBarUpdate.Visible = bVisible
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : プログレスバーセット
    '引数     : 値
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub SetProgressBarValue(ByVal val As Integer)
        ' WinForms throws ArgumentOutOfRangeException when val lies outside the bar's
        ' Minimum..Maximum.
        FrmMain.PrgBarUpdate.Value = val
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : プログレスバーメッセージの初期処理
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub InitProgressBarMsg()
        ' The empty text leaves the label blank until PutProgressBarMsg sets a message.
        FrmMain.LblProgress.Text = ""
    End Sub

    '-----------------------------------------------------------------------------------------------------------------
    '機能     : プログレスバーメッセージ
    '引数     : メッセージ
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub PutProgressBarMsg(ByVal strMsg As String)
        FrmMain.LblProgress.Text = strMsg
    End Sub

End Module
