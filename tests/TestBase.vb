<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a fresh default FrmMain and the globals' defaults, and removes the unit entry
''' that a test wrote to the registry.
''' </summary>
Public MustInherit Class TestBase
    Implements IDisposable

    Private Const UNIT_INSTANCE As String = "TEST"

    Protected ReadOnly Property Main As FrmMain
        Get
            Return Global.DWM_02N_Updater_for_User.My.MyProject.Forms.FrmMain
        End Get
    End Property

    Protected Sub PlugInUnit(ByVal strPort As String)
        Using key = Registry.LocalMachine.CreateSubKey(PATH_REG & PATH_DWM_02N & UNIT_INSTANCE & PATH_DEVICE_PARAM)
            key.SetValue(STR_PORTNAME, strPort)
        End Using
    End Sub

    ''' <summary>Runs act, closes the message box it opens and returns that box's caption and text.</summary>
    Protected Function ShownMessage(ByVal act As Action) As String()
        Dim shown As String() = Nothing
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" Then
                        timer.Stop()
                        shown = {box.Text, box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)}
                        box.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        act()
        timer.Dispose()
        Return shown
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.DWM_02N_Updater_for_User.My.MyProject.Forms.FrmMain = Nothing
        strSelectDestination = "Nothing"
        strSelectComPort = ""
        Registry.LocalMachine.DeleteSubKeyTree(PATH_REG & PATH_DWM_02N & UNIT_INSTANCE, False)
    End Sub

End Class
