Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.9.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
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
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property BackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("BackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("BackColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DarkGreen")>  _
        Public Property GridColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("GridColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("GridColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 200, 0")>  _
        Public Property GridTraceColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("GridTraceColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("GridTraceColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>  _
        Public Property NotationColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("NotationColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("NotationColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 200, 0")>  _
        Public Property HighlightColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("HighlightColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("HighlightColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property HighligthOpacity() As ULong
            Get
                Return CType(Me("HighligthOpacity"),ULong)
            End Get
            Set
                Me("HighligthOpacity") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
        Public Property Mkr1Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Mkr1Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Mkr1Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property Mkr2Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Mkr2Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Mkr2Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255, 128, 255")>  _
        Public Property Mkr3Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Mkr3Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Mkr3Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>  _
        Public Property Mkr4Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Mkr4Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Mkr4Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property Mkr5Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Mkr5Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Mkr5Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
        Public Property Gate1Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Gate1Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Gate1Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property Gate2Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Gate2Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Gate2Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255, 128, 255")>  _
        Public Property Gate3Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Gate3Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Gate3Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>  _
        Public Property Gate4Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Gate4Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Gate4Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property Gate5Color() As Global.System.Drawing.Color
            Get
                Return CType(Me("Gate5Color"),Global.System.Drawing.Color)
            End Get
            Set
                Me("Gate5Color") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Mkr1Size() As Long
            Get
                Return CType(Me("Mkr1Size"),Long)
            End Get
            Set
                Me("Mkr1Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Mkr2Size() As Long
            Get
                Return CType(Me("Mkr2Size"),Long)
            End Get
            Set
                Me("Mkr2Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Mkr3Size() As Long
            Get
                Return CType(Me("Mkr3Size"),Long)
            End Get
            Set
                Me("Mkr3Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Mkr4Size() As Long
            Get
                Return CType(Me("Mkr4Size"),Long)
            End Get
            Set
                Me("Mkr4Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Mkr5Size() As Long
            Get
                Return CType(Me("Mkr5Size"),Long)
            End Get
            Set
                Me("Mkr5Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate1Size() As Long
            Get
                Return CType(Me("Gate1Size"),Long)
            End Get
            Set
                Me("Gate1Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate2Size() As Long
            Get
                Return CType(Me("Gate2Size"),Long)
            End Get
            Set
                Me("Gate2Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate3Size() As Long
            Get
                Return CType(Me("Gate3Size"),Long)
            End Get
            Set
                Me("Gate3Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate4Size() As Long
            Get
                Return CType(Me("Gate4Size"),Long)
            End Get
            Set
                Me("Gate4Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate5Size() As Long
            Get
                Return CType(Me("Gate5Size"),Long)
            End Get
            Set
                Me("Gate5Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Mkr1Style() As Long
            Get
                Return CType(Me("Mkr1Style"),Long)
            End Get
            Set
                Me("Mkr1Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Mkr2Style() As Long
            Get
                Return CType(Me("Mkr2Style"),Long)
            End Get
            Set
                Me("Mkr2Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Mkr3Style() As Long
            Get
                Return CType(Me("Mkr3Style"),Long)
            End Get
            Set
                Me("Mkr3Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Mkr4Style() As Long
            Get
                Return CType(Me("Mkr4Style"),Long)
            End Get
            Set
                Me("Mkr4Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2")>  _
        Public Property Mkr5Style() As Long
            Get
                Return CType(Me("Mkr5Style"),Long)
            End Get
            Set
                Me("Mkr5Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate1Style() As String
            Get
                Return CType(Me("Gate1Style"),String)
            End Get
            Set
                Me("Gate1Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate2Style() As String
            Get
                Return CType(Me("Gate2Style"),String)
            End Get
            Set
                Me("Gate2Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate3Style() As String
            Get
                Return CType(Me("Gate3Style"),String)
            End Get
            Set
                Me("Gate3Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate4Style() As String
            Get
                Return CType(Me("Gate4Style"),String)
            End Get
            Set
                Me("Gate4Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate5Style() As String
            Get
                Return CType(Me("Gate5Style"),String)
            End Get
            Set
                Me("Gate5Style") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property MkrNotationOn() As Long
            Get
                Return CType(Me("MkrNotationOn"),Long)
            End Get
            Set
                Me("MkrNotationOn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property GateNotationOn() As Long
            Get
                Return CType(Me("GateNotationOn"),Long)
            End Get
            Set
                Me("GateNotationOn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1000")>  _
        Public Property FormWidth() As Single
            Get
                Return CType(Me("FormWidth"),Single)
            End Get
            Set
                Me("FormWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("600")>  _
        Public Property FormHeight() As Single
            Get
                Return CType(Me("FormHeight"),Single)
            End Get
            Set
                Me("FormHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Arial")>  _
        Public Property GridFontName() As String
            Get
                Return CType(Me("GridFontName"),String)
            End Get
            Set
                Me("GridFontName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property GridFontSize() As Single
            Get
                Return CType(Me("GridFontSize"),Single)
            End Get
            Set
                Me("GridFontSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate1NotationSize() As Long
            Get
                Return CType(Me("Gate1NotationSize"),Long)
            End Get
            Set
                Me("Gate1NotationSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate2NotationSize() As Long
            Get
                Return CType(Me("Gate2NotationSize"),Long)
            End Get
            Set
                Me("Gate2NotationSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate3NotationSize() As Long
            Get
                Return CType(Me("Gate3NotationSize"),Long)
            End Get
            Set
                Me("Gate3NotationSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate4NotationSize() As Long
            Get
                Return CType(Me("Gate4NotationSize"),Long)
            End Get
            Set
                Me("Gate4NotationSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property Gate5NotationSize() As Long
            Get
                Return CType(Me("Gate5NotationSize"),Long)
            End Get
            Set
                Me("Gate5NotationSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property GridVisible() As Boolean
            Get
                Return CType(Me("GridVisible"),Boolean)
            End Get
            Set
                Me("GridVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PanoramaVisible() As String
            Get
                Return CType(Me("PanoramaVisible"),String)
            End Get
            Set
                Me("PanoramaVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsMain_Pnl() As Long
            Get
                Return CType(Me("tsMain_Pnl"),Long)
            End Get
            Set
                Me("tsMain_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsMain_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsMain_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsMain_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsPointer_Pnl() As Long
            Get
                Return CType(Me("tsPointer_Pnl"),Long)
            End Get
            Set
                Me("tsPointer_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsPointer_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsPointer_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsPointer_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsAveraging_Pnl() As Long
            Get
                Return CType(Me("tsAveraging_Pnl"),Long)
            End Get
            Set
                Me("tsAveraging_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsTriggering_Pnl() As Long
            Get
                Return CType(Me("tsTriggering_Pnl"),Long)
            End Get
            Set
                Me("tsTriggering_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsTriggering_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsTriggering_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsTriggering_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsAveraging_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsAveraging_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsAveraging_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsPanZoom_Pnl() As Long
            Get
                Return CType(Me("tsPanZoom_Pnl"),Long)
            End Get
            Set
                Me("tsPanZoom_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsPanZoom_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsPanZoom_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsPanZoom_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsMkrFuncs_Pnl() As Long
            Get
                Return CType(Me("tsMkrFuncs_Pnl"),Long)
            End Get
            Set
                Me("tsMkrFuncs_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsMkrFuncs_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsMkrFuncs_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsMkrFuncs_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsMarkers_Pnl() As Long
            Get
                Return CType(Me("tsMarkers_Pnl"),Long)
            End Get
            Set
                Me("tsMarkers_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsMarkers_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsMarkers_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsMarkers_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsStat_Pnl() As Long
            Get
                Return CType(Me("tsStat_Pnl"),Long)
            End Get
            Set
                Me("tsStat_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsStat_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsStat_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsStat_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsGateA_Pnl() As Long
            Get
                Return CType(Me("tsGateA_Pnl"),Long)
            End Get
            Set
                Me("tsGateA_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsGateA_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsGateA_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsGateA_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsGateB_Pnl() As Long
            Get
                Return CType(Me("tsGateB_Pnl"),Long)
            End Get
            Set
                Me("tsGateB_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsGateB_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsGateB_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsGateB_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsGateC_Pnl() As Long
            Get
                Return CType(Me("tsGateC_Pnl"),Long)
            End Get
            Set
                Me("tsGateC_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsGateD_Pnl() As Long
            Get
                Return CType(Me("tsGateD_Pnl"),Long)
            End Get
            Set
                Me("tsGateD_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsGateC_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsGateC_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsGateC_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsGateD_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsGateD_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsGateD_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsGateE_Pnl() As Long
            Get
                Return CType(Me("tsGateE_Pnl"),Long)
            End Get
            Set
                Me("tsGateE_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsGateE_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsGateE_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsGateE_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property tsInfoSaved() As Boolean
            Get
                Return CType(Me("tsInfoSaved"),Boolean)
            End Get
            Set
                Me("tsInfoSaved") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property tsSwpTime_Pnl() As Long
            Get
                Return CType(Me("tsSwpTime_Pnl"),Long)
            End Get
            Set
                Me("tsSwpTime_Pnl") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property tsSwpTime_Loc() As Global.System.Drawing.Point
            Get
                Return CType(Me("tsSwpTime_Loc"),Global.System.Drawing.Point)
            End Get
            Set
                Me("tsSwpTime_Loc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property StateSaved() As Boolean
            Get
                Return CType(Me("StateSaved"),Boolean)
            End Get
            Set
                Me("StateSaved") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma")>  _
        Public Property ResultsFontName() As String
            Get
                Return CType(Me("ResultsFontName"),String)
            End Get
            Set
                Me("ResultsFontName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("8.25")>  _
        Public Property ResultsFontSize() As Single
            Get
                Return CType(Me("ResultsFontSize"),Single)
            End Get
            Set
                Me("ResultsFontSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Gray")>  _
        Public Property DisplayTheme() As String
            Get
                Return CType(Me("DisplayTheme"),String)
            End Get
            Set
                Me("DisplayTheme") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property GridOn() As Boolean
            Get
                Return CType(Me("GridOn"),Boolean)
            End Get
            Set
                Me("GridOn") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MeasNotationOn() As Boolean
            Get
                Return CType(Me("MeasNotationOn"),Boolean)
            End Get
            Set
                Me("MeasNotationOn") = value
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
        Friend ReadOnly Property Settings() As Global.design_III.My.MySettings
            Get
                Return Global.design_III.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
