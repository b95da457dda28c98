'------------------------------------------------------------------------------
' Strongly typed access to the images in Resources.resx.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("QBPOSConsignment.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Footer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Footer"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QB_Check_I() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QB_Check_I"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QB_Check_O() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QB_Check_O"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QB_Check_X() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QB_Check_X"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
