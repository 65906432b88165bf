Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.3.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SensorSelectionBypass() As Boolean
            Get
                Return CType(Me("SensorSelectionBypass"),Boolean)
            End Get
            Set
                Me("SensorSelectionBypass") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DimGray")>  _
        Public Property STRIP_CHART_GRID_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_GRID_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_GRID_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property STRIP_CHART_BACKGROUND() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_BACKGROUND"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_BACKGROUND") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PeachPuff")>  _
        Public Property STRIP_CHART_MARKER_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_MARKER_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_MARKER_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property STRIP_CHART_MARKER_TYPE() As Long
            Get
                Return CType(Me("STRIP_CHART_MARKER_TYPE"),Long)
            End Get
            Set
                Me("STRIP_CHART_MARKER_TYPE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property STRIP_CHART_SHOW_GRID() As Boolean
            Get
                Return CType(Me("STRIP_CHART_SHOW_GRID"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_SHOW_GRID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property STRIP_CHART_SHOW_MARKERS() As Boolean
            Get
                Return CType(Me("STRIP_CHART_SHOW_MARKERS"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_SHOW_MARKERS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property STRIP_CHART_GRID_ON_TOP() As Boolean
            Get
                Return CType(Me("STRIP_CHART_GRID_ON_TOP"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_GRID_ON_TOP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Green")>  _
        Public Property STRIP_CHART_TRACE_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_TRACE_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_TRACE_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AntiAlias")>  _
        Public Property STRIP_CHART_TRACE_SMOOTHING() As Global.System.Drawing.Drawing2D.SmoothingMode
            Get
                Return CType(Me("STRIP_CHART_TRACE_SMOOTHING"),Global.System.Drawing.Drawing2D.SmoothingMode)
            End Get
            Set
                Me("STRIP_CHART_TRACE_SMOOTHING") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Gold")>  _
        Public Property STRIP_CHART_MARKER1_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_MARKER1_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_MARKER1_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_MARKER1_TYPE() As String
            Get
                Return CType(Me("STRIP_CHART_MARKER1_TYPE"),String)
            End Get
            Set
                Me("STRIP_CHART_MARKER1_TYPE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LawnGreen")>  _
        Public Property STRIP_CHART_MARKER2_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_MARKER2_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_MARKER2_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_MARKER2_TYPE() As Long
            Get
                Return CType(Me("STRIP_CHART_MARKER2_TYPE"),Long)
            End Get
            Set
                Me("STRIP_CHART_MARKER2_TYPE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Turquoise")>  _
        Public Property STRIP_CHART_MARKER3_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_MARKER3_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_MARKER3_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_MARKER3_TYPE() As Long
            Get
                Return CType(Me("STRIP_CHART_MARKER3_TYPE"),Long)
            End Get
            Set
                Me("STRIP_CHART_MARKER3_TYPE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Plum")>  _
        Public Property STRIP_CHART_MARKER4_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_MARKER4_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_MARKER4_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_MARKER4_TYPE() As Long
            Get
                Return CType(Me("STRIP_CHART_MARKER4_TYPE"),Long)
            End Get
            Set
                Me("STRIP_CHART_MARKER4_TYPE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>  _
        Public Property STRIP_CHART_TRACE1_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_TRACE1_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_TRACE1_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_TRACE1_STYLE() As Long
            Get
                Return CType(Me("STRIP_CHART_TRACE1_STYLE"),Long)
            End Get
            Set
                Me("STRIP_CHART_TRACE1_STYLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LimeGreen")>  _
        Public Property STRIP_CHART_TRACE2_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_TRACE2_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_TRACE2_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_TRACE2_STYLE() As Long
            Get
                Return CType(Me("STRIP_CHART_TRACE2_STYLE"),Long)
            End Get
            Set
                Me("STRIP_CHART_TRACE2_STYLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DeepSkyBlue")>  _
        Public Property STRIP_CHART_TRACE3_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_TRACE3_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_TRACE3_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_TRACE3_STYLE() As Long
            Get
                Return CType(Me("STRIP_CHART_TRACE3_STYLE"),Long)
            End Get
            Set
                Me("STRIP_CHART_TRACE3_STYLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Fuchsia")>  _
        Public Property STRIP_CHART_TRACE4_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_TRACE4_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_TRACE4_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property STRIP_CHART_TRACE4_STYLE() As Long
            Get
                Return CType(Me("STRIP_CHART_TRACE4_STYLE"),Long)
            End Get
            Set
                Me("STRIP_CHART_TRACE4_STYLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("""""")>  _
        Public Property USER_DEFINED_STATE() As String
            Get
                Return CType(Me("USER_DEFINED_STATE"),String)
            End Get
            Set
                Me("USER_DEFINED_STATE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property USER_DEFINED_STATE_STARTUP() As Boolean
            Get
                Return CType(Me("USER_DEFINED_STATE_STARTUP"),Boolean)
            End Get
            Set
                Me("USER_DEFINED_STATE_STARTUP") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DEFAULT")>  _
        Public Property MAIN_BACKGROUND_MODE() As String
            Get
                Return CType(Me("MAIN_BACKGROUND_MODE"),String)
            End Get
            Set
                Me("MAIN_BACKGROUND_MODE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("48, 48, 48")>  _
        Public Property MAIN_CUSTOM_BACKGROUND_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("MAIN_CUSTOM_BACKGROUND_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MAIN_CUSTOM_BACKGROUND_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("IMG_1")>  _
        Public Property MAIN_BACKGROUND_IMAGE() As String
            Get
                Return CType(Me("MAIN_BACKGROUND_IMAGE"),String)
            End Get
            Set
                Me("MAIN_BACKGROUND_IMAGE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkSalmon")>  _
        Public Property STRIP_CHART_TEXT_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("STRIP_CHART_TEXT_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("STRIP_CHART_TEXT_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_MARKER1_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_MARKER1_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_MARKER1_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_MARKER2_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_MARKER2_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_MARKER2_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_MARKER3_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_MARKER3_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_MARKER3_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_MARKER4_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_MARKER4_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_MARKER4_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property STRIP_CHART_TRACE1_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_TRACE1_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_TRACE1_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_TRACE2_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_TRACE2_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_TRACE2_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_TRACE3_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_TRACE3_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_TRACE3_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_TRACE4_VISIBLE() As Boolean
            Get
                Return CType(Me("STRIP_CHART_TRACE4_VISIBLE"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_TRACE4_VISIBLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property MAIN_SUPRESS_STARTUP_NOTICES() As Boolean
            Get
                Return CType(Me("MAIN_SUPRESS_STARTUP_NOTICES"),Boolean)
            End Get
            Set
                Me("MAIN_SUPRESS_STARTUP_NOTICES") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_SIDE_PANEL_EXPANDED() As Boolean
            Get
                Return CType(Me("STRIP_CHART_SIDE_PANEL_EXPANDED"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_SIDE_PANEL_EXPANDED") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED() As Boolean
            Get
                Return CType(Me("STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_APPEARANCE_SETTINGS_EXPANDED") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property STRIP_CHART_PRINT_AND_FILE_EXPANDED() As Boolean
            Get
                Return CType(Me("STRIP_CHART_PRINT_AND_FILE_EXPANDED"),Boolean)
            End Get
            Set
                Me("STRIP_CHART_PRINT_AND_FILE_EXPANDED") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.PMA_12_2010.My.MySettings
            Get
                Return Global.PMA_12_2010.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
