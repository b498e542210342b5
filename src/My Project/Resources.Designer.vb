Option Strict On
Option Explicit On

' Acesso tipado aos recursos de My Project\Resources.resx.
Namespace My.Resources
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("CRCnxMgr80.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Humanus_mandala_INST() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Humanus_mandala_INST"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
