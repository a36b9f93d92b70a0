Option Strict On
Option Explicit On

Namespace My.Resources

    'Strongly typed access to My Project\Resources.resx (callers use My.Resources.x and My.Resources.Resources.x).
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("OOFManager.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property arrow_circle2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_circle2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_down_left() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_down_left"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property certificate_broken1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("certificate_broken1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property checks() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checks"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ci_anim_rotate50() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ci_anim_rotate50"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clipboard_checks() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("clipboard_checks"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_network() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cloud_network"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property console_network() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("console_network"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data_into() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data_into"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data_out() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data_out"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find_delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_germany() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_germany"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flag_usa() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flag_usa"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_forbidden() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_forbidden"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_into() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_into"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_new"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_out() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_out"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_view() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_view"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property funnel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("funnel"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property funnel_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("funnel_delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gearwheel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gearwheel"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gearwheel_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gearwheel_delete"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gearwheel_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gearwheel_new"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gearwheel_unknown() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gearwheel_unknown"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gearwheels() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gearwheels"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property log_in16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("log_in16"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property magnifying_glass() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("magnifying_glass"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property oofImage() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("oofImage"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property plus() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("plus"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scales() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scales"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sign_warning() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sign_warning"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_lock() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user_lock"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_view() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user_view"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
