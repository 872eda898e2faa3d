Option Strict On
Option Explicit On

Namespace My.Resources

    ' The program's own strings and images (My.Resources), read from VisLog.Resources.resources.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("VisLog.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property str_VisLog_Label() As String
            Get
                Return ResourceManager.GetString("str_VisLog_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_Asphalt() As String
            Get
                Return ResourceManager.GetString("str_Asphalt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_CrushedRock() As String
            Get
                Return ResourceManager.GetString("str_CrushedRock", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_SW2() As String
            Get
                Return ResourceManager.GetString("str_SW2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_SC() As String
            Get
                Return ResourceManager.GetString("str_SC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_BGC() As String
            Get
                Return ResourceManager.GetString("str_BGC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_SP() As String
            Get
                Return ResourceManager.GetString("str_SP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_SM() As String
            Get
                Return ResourceManager.GetString("str_SM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_CL() As String
            Get
                Return ResourceManager.GetString("str_CL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_ML() As String
            Get
                Return ResourceManager.GetString("str_ML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_Rock() As String
            Get
                Return ResourceManager.GetString("str_Rock", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str_Shale() As String
            Get
                Return ResourceManager.GetString("str_Shale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Trash_Can_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Trash_Can_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Date_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Date_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Document_Add_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Document_Add_16x16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _17_tick_v3_blk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_17_tick_v3_blk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _9_loop_4_blk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_9_loop_4_blk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cvognym() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cvognym", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property de() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("de", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
