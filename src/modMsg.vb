Option Explicit On

''' <summary>
''' Builds and shows user messages chosen by number. Product-specific text follows the global
''' PRODUCT.
''' </summary>
Module modMsg
    '-----------------------------------------------------------------------------------------------------------------
    '機能     : サブメッセージを表示する
    '引数     : メッセージ番号
    '戻り値   : メッセージボックスの結果
    '-----------------------------------------------------------------------------------------------------------------
    Public Function SubMsg(ByRef intMsg As Short, ByRef strMsg As String) As Short

        ' On any runtime error the function ends at err_Handle and returns 0. No MsgBox result is
        ' 0, so callers can tell that the box was not shown.
        On Error GoTo err_Handle

        ' strBuff starts as an empty string rather than Nothing. A message number that matches no
        ' case, or MSG_VERSION with an unlisted PRODUCT, therefore passes an empty body to MsgBox.
        Dim strBuff As String = ""

        ' The box title is the main form's title.
        Dim caption As String = FrmMain.Text

        ' MsgIcon holds 0 until a case sets it. Zero equals MsgBoxStyle.OkOnly, which adds no icon
        ' and gives a single OK button, so a shown box returns MsgBoxResult.Ok.
        Dim MsgIcon As MsgBoxStyle

        ' A number not listed here leaves strBuff empty and MsgIcon at 0, so an empty box with
        ' only OK is shown.
        Select Case intMsg
            ' The MSG_COMPLETE_ messages report a finished update and the version the unit now has.
            Case MSG_COMPLETE_DWT_B01
                ' Each completion text is two lines joined by vbCrLf: the result of the update,
                ' then a prompt to check the version on the unit itself.
                strBuff = "Firmware of DWT-B01 was updated to 1.31." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWT-B01."
                MsgIcon = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWR_S01D
                strBuff = "Firmware of DWR-S01D was updated to 1.10." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWR-S01D."
                MsgIcon = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWT_P01
                strBuff = "Firmware of DWT-P01 was updated to 1.21." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWT-P01."
                MsgIcon = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWM_01
                strBuff = "Firmware of DWM-01 was updated to 1.11." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWM-01."
                MsgIcon = MsgBoxStyle.Information
            ' The cases whose constants end in _E name the same unit as an earlier case but report
            ' a different version, matching the second updater that MSG_VERSION lists for that
            ' product.
            Case MSG_COMPLETE_DWT_B01_E
                strBuff = "Firmware of DWT-B01 was updated to 2.22." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWT-B01."
                MsgIcon = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWT_P01_E
                strBuff = "Firmware of DWT-P01 was updated to 2.11." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWT-P01."
                MsgIcon = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWT_B01N
                strBuff = "Firmware of DWT-B01N was updated to 1.01." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWT-B01N."
                MsgIcon = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWM_02N
                strBuff = "Firmware of DWM-02N was updated to 1.14." & vbCrLf
                strBuff &= "Please confirm a version from a VERSION menu of DWM-02N."
                MsgIcon = MsgBoxStyle.Information
            ' The text names the updater versions for the current PRODUCT. An unlisted product
            ' gives an empty body.
            Case MSG_VERSION
                ' Here intMsg only chose this case, and PRODUCT alone decides the text. Two
                ' products list two updaters with an "and" line between them, and the rest list a
                ' single line.
                Select Case PRODUCT
                    Case PRODUCT_DWT_B01
                        strBuff = "Version 1.31 Updater"
                        strBuff &= " for DWT-B01 Version 1.XX unit." & vbCrLf & vbCrLf
                        ' The leading spaces push "and" toward the middle of the box, and the
                        ' vbCrLf pairs put a blank line above and below it.
                        strBuff &= "                               and" & vbCrLf & vbCrLf
                        strBuff &= "Version 2.22 Updater"
                        strBuff &= " for DWT-B01 Version 2.XX unit."
                    Case PRODUCT_DWR_S01D
                        strBuff = "DWR-S01D 1.10 Updater"
                    Case PRODUCT_DWT_P01
                        strBuff = "Version 1.21 Updater for DWT-P01 Version 1.XX unit." & vbCrLf & vbCrLf
                        strBuff &= "                               and" & vbCrLf & vbCrLf
                        strBuff &= "Version 2.11 Updater for DWT-P01 Version 2.XX unit."
                    Case PRODUCT_DWM_01
                        strBuff = "DWM-01 1.11 Updater"
                    Case PRODUCT_DWT_B01N
                        strBuff = "DWT-B01N 1.01 Updater"
                    Case PRODUCT_DWM_02N
                        strBuff = "DWM-02N 1.14 Updater"
                End Select
                ' OkOnly is the value 0, so the version box shows no icon, unlike the Information
                ' and Critical messages.
                MsgIcon = MsgBoxStyle.OkOnly
            Case MSG_ERR_CONNECT
                ' The sentence is built in three pieces: a fixed opening, the device name chosen
                ' by PRODUCT, then " and PC." with a second line about the USB driver. With an
                ' unlisted PRODUCT it reads "between  and PC.", with two spaces.
                strBuff = "Please identify connection between "
                ' An unlisted PRODUCT leaves the device name out of the sentence, as it does for
                ' MSG_ERR_UPDATE.
                Select Case PRODUCT
                    Case PRODUCT_DWT_B01
                        strBuff &= "DWT-B01"
                    Case PRODUCT_DWR_S01D
                        strBuff &= "DWR-S01D"
                    Case PRODUCT_DWT_P01
                        strBuff &= "DWT-P01"
                    Case PRODUCT_DWM_01
                        strBuff &= "DWM-01"
                    Case PRODUCT_DWT_B01N
                        strBuff &= "DWT-B01N"
                    Case PRODUCT_DWM_02N
                        strBuff &= "DWM-02N"
                End Select
                strBuff &= " and PC." & vbCrLf
                strBuff &= "Or please install USB driver."
                ' Critical adds the stop icon but keeps the single OK button, so the value
                ' returned when the box is shown is the same as for the other messages.
                MsgIcon = MsgBoxStyle.Critical
            Case MSG_ERR_DESTINATION
                ' This text is fixed and does not depend on PRODUCT.
                strBuff = "Unknown destination was detected."
                MsgIcon = MsgBoxStyle.Critical
            Case MSG_ERR_UPDATE
                ' This is built the same way as the connection error. With an unlisted PRODUCT the
                ' text becomes "After rebooting , please update it again."
                strBuff = "An error occurred during update. After rebooting "
                Select Case PRODUCT
                    Case PRODUCT_DWT_B01
                        strBuff &= "DWT-B01"
                    Case PRODUCT_DWR_S01D
                        strBuff &= "DWR-S01D"
                    Case PRODUCT_DWT_P01
                        strBuff &= "DWT-P01"
                    Case PRODUCT_DWM_01
                        strBuff &= "DWM-01"
                    Case PRODUCT_DWT_B01N
                        strBuff &= "DWT-B01N"
                    Case PRODUCT_DWM_02N
                        strBuff &= "DWM-02N"
                End Select
                strBuff &= ", please update it again."
                MsgIcon = MsgBoxStyle.Critical
            ' Shows program details with the chosen destination and COM port. An empty port is
            ' shown as "Nothing".
            Case MSG_VERSION_DETAIL
                ' Unlike the other PRODUCT selections, an unlisted product here sets nothing.
                ' strBuff stays empty, so the body starts directly with the GUI version line.
                Select Case PRODUCT
                    Case PRODUCT_DWT_B01
                        strBuff = "DWT-B01 Version 1.31/2.22 Updater"
                        ' Every header and field line ends with two vbCrLf, which leaves a blank
                        ' line between the items of the detail box.
                        strBuff &= vbCrLf & vbCrLf
                    Case PRODUCT_DWR_S01D
                        strBuff = "DWR-S01D Version 1.10 Updater" & vbCrLf & vbCrLf
                    Case PRODUCT_DWT_P01
                        strBuff = "DWT-P01 Version 1.21/2.11 Updater" & vbCrLf & vbCrLf
                    Case PRODUCT_DWM_01
                        strBuff = "DWM-01 Version 1.11 Updater" & vbCrLf & vbCrLf
                    Case PRODUCT_DWT_B01N
                        strBuff = "DWT-B01N Version 1.01 Updater" & vbCrLf & vbCrLf
                    Case PRODUCT_DWM_02N
                        strBuff = "DWM-02N Version 1.14 Updater" & vbCrLf & vbCrLf
                End Select
                strBuff &= "GUI Version: 1.03" & vbCrLf & vbCrLf
                strBuff &= "Date: 180517A" & vbCrLf & vbCrLf
                ' Neither strSelectDestination nor strSelectComPort is assigned in this function,
                ' so the box shows whatever they hold at the moment of the call. A Nothing
                ' destination joins with & as an empty string.
                strBuff &= "Destination: " & strSelectDestination & vbCrLf & vbCrLf
                strBuff &= "COM Port: "
                ' In Visual Basic a Nothing string compares equal to "", so a port that was never
                ' set also falls to the "Nothing" branch.
                If (strSelectComPort <> "") Then
                    strBuff &= strSelectComPort
                Else
                    strBuff &= "Nothing"
                End If
                MsgIcon = MsgBoxStyle.OkOnly
            ' These two cases report a connected unit that the program does not accept. Their text
            ' is fixed, and they use the Critical icon.
            Case MSG_ERR_OLD_DWT_B01
                strBuff = "Connected DWT-B01 does not support this software."
                MsgIcon = MsgBoxStyle.Critical
            Case MSG_ERR_OLD_DWT_P01
                strBuff = "Connected DWT-P01 does not support this software."
                MsgIcon = MsgBoxStyle.Critical
        End Select

        ' Returns the button pressed, as Short.
        Return MsgBox(strBuff, MsgIcon, caption)

' This label is reached only through the On Error jump, because a normal call has already left at
' Return. With no assignment after it, the function ends holding the default 0 for Short.
err_Handle:

    End Function

End Module
