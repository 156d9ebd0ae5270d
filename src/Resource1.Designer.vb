' Typed access to Resource1.resx: each property returns the text of one Intel-HEX image.

Namespace My.Resources

    Friend Module Resource1

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("DWM_02N_Updater_for_User.Resource1", GetType(Resource1).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DWM_02N_CPU_V1_14_180510A() As String
            Get
                Return ResourceManager.GetString("DWM_02N_CPU_V1_14_180510A")
            End Get
        End Property

        Friend ReadOnly Property DWT_B01_RM_130805A() As String
            Get
                Return ResourceManager.GetString("DWT_B01_RM_130805A")
            End Get
        End Property

        Friend ReadOnly Property DWM_02N_FPGA_171017A() As String
            Get
                Return ResourceManager.GetString("DWM_02N_FPGA_171017A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_1_2G__V2_130918A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_1_2G__V2_130918A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_CE21_27__V2_150714A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_CE21_27__V2_150714A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_CE33_38__V2_150226A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_CE33_38__V2_150226A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_CE42_48__V2_150226A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_CE42_48__V2_150226A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_JB__V2_130321A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_JB__V2_130321A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_U14_25__V2_150226A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_U14_25__V2_150226A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_U30_41__V2_150226A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_U30_41__V2_150226A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_U42_51__V2_150226A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_U42_51__V2_150226A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_WH__V2_130820A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_WH__V2_130820A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_WL__V2_130918A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_WL__V2_130918A")
            End Get
        End Property

        Friend ReadOnly Property Channel_Plan_WM__V2_130820A() As String
            Get
                Return ResourceManager.GetString("Channel_Plan_WM__V2_130820A")
            End Get
        End Property

    End Module

End Namespace
