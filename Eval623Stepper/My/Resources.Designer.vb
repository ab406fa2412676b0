Option Strict On
Option Explicit On


Namespace My.Resources

    'The images of My/Resources.resx, as DMsgBox shows them.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Eval623Stepper.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Critical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Critical"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Exclamation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Exclamation"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
