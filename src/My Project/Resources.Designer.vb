'------------------------------------------------------------------------------
' The add-in's own resources, from Resources.resx: blank placeholder images.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("zenbeBex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property icons8_autocad_dxf_file_96() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_autocad_dxf_file_96"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Loading_icon() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Loading_icon"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STRUCT_Assist_Logo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("STRUCT_Assist_Logo"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
