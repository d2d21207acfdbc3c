'------------------------------------------------------------------------------
' My.Resources: the strongly typed resources of My Project\Resources.resx, in the form the resource
' designer generates.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Norlezo.LorreTix.Client.GatewayApplication.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ErrorIcon1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ErrorIcon1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Errortransparent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Errortransparent"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NotifyIcon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("NotifyIcon"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Refresh1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh1"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
