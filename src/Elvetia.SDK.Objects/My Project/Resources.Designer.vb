Namespace My.Resources

    ''' <summary>
    ''' The strings of My Project/Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Elvetia.SDK.Objects.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property AppointmentDetail() As String
            Get
                Return ResourceManager.GetString("AppointmentDetail")
            End Get
        End Property

        Friend ReadOnly Property StartTime() As String
            Get
                Return ResourceManager.GetString("StartTime")
            End Get
        End Property

        Friend ReadOnly Property StartLength() As String
            Get
                Return ResourceManager.GetString("StartLength")
            End Get
        End Property

        Friend ReadOnly Property GapLength() As String
            Get
                Return ResourceManager.GetString("GapLength")
            End Get
        End Property

        Friend ReadOnly Property FinishLength() As String
            Get
                Return ResourceManager.GetString("FinishLength")
            End Get
        End Property

        Friend ReadOnly Property CheckInTime() As String
            Get
                Return ResourceManager.GetString("CheckInTime")
            End Get
        End Property

        Friend ReadOnly Property CheckOutTime() As String
            Get
                Return ResourceManager.GetString("CheckOutTime")
            End Get
        End Property

        Friend ReadOnly Property NoSuchAppointmentDetailInCollection() As String
            Get
                Return ResourceManager.GetString("NoSuchAppointmentDetailInCollection")
            End Get
        End Property

        Friend ReadOnly Property ObjectState() As String
            Get
                Return ResourceManager.GetString("ObjectState")
            End Get
        End Property

    End Module

End Namespace
