Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ChatBot.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>The program's icon (a blank placeholder until the art is supplied).</summary>
        Friend ReadOnly Property _char() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("_char"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module

End Namespace
