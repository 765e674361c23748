Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Friend ReadOnly Property ResourceManager As New Global.System.Resources.ResourceManager("iccontrol.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property yk_off() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("yk_off"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property yk_on() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("yk_on"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
