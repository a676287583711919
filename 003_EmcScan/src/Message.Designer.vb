Namespace My.Resources
    ''' <summary>Message texts of the SA panels (Message.resx).</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Message
        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("EmcScan.Message", GetType(Message).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AddressEmpty() As String
            Get
                Return ResourceManager.GetString("AddressEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AddressInvalid() As String
            Get
                Return ResourceManager.GetString("AddressInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PortNoEmpty() As String
            Get
                Return ResourceManager.GetString("PortNoEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VendorEmpty() As String
            Get
                Return ResourceManager.GetString("VendorEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VendorInvalid() As String
            Get
                Return ResourceManager.GetString("VendorInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProductEmpty() As String
            Get
                Return ResourceManager.GetString("ProductEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProductInvalid() As String
            Get
                Return ResourceManager.GetString("ProductInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SerialEmpty() As String
            Get
                Return ResourceManager.GetString("SerialEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InterfaceUnselected() As String
            Get
                Return ResourceManager.GetString("InterfaceUnselected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConditionInvalid() As String
            Get
                Return ResourceManager.GetString("ConditionInvalid", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
