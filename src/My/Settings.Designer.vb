Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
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


        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AutoUpdateLastCheckDate() As String
            Get
                Return CType(Me("AutoUpdateLastCheckDate"), String)
            End Get
            Set
                Me("AutoUpdateLastCheckDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property AutoUpdatePostponeActive() As Boolean
            Get
                Return CType(Me("AutoUpdatePostponeActive"), Boolean)
            End Get
            Set
                Me("AutoUpdatePostponeActive") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AutoUpdatePostponeFromDate() As String
            Get
                Return CType(Me("AutoUpdatePostponeFromDate"), String)
            End Get
            Set
                Me("AutoUpdatePostponeFromDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AxCryptEXECustomPath() As String
            Get
                Return CType(Me("AxCryptEXECustomPath"), String)
            End Get
            Set
                Me("AxCryptEXECustomPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property CurrentDBFullPath() As String
            Get
                Return CType(Me("CurrentDBFullPath"), String)
            End Get
            Set
                Me("CurrentDBFullPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CurrentDBIsEncrypted() As Boolean
            Get
                Return CType(Me("CurrentDBIsEncrypted"), Boolean)
            End Get
            Set
                Me("CurrentDBIsEncrypted") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property FileDBPreference() As Short
            Get
                Return CType(Me("FileDBPreference"), Short)
            End Get
            Set
                Me("FileDBPreference") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property FirstRun() As Boolean
            Get
                Return CType(Me("FirstRun"), Boolean)
            End Get
            Set
                Me("FirstRun") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastOpenFilePath() As String
            Get
                Return CType(Me("LastOpenFilePath"), String)
            End Get
            Set
                Me("LastOpenFilePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LastSaveFilePath() As String
            Get
                Return CType(Me("LastSaveFilePath"), String)
            End Get
            Set
                Me("LastSaveFilePath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvSavePreset() As Boolean
            Get
                Return CType(Me("PITAdvSavePreset"), Boolean)
            End Get
            Set
                Me("PITAdvSavePreset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowAverage() As Boolean
            Get
                Return CType(Me("PITAdvShowAverage"), Boolean)
            End Get
            Set
                Me("PITAdvShowAverage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowGridLines() As Boolean
            Get
                Return CType(Me("PITAdvShowGridLines"), Boolean)
            End Get
            Set
                Me("PITAdvShowGridLines") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowMAverage() As Boolean
            Get
                Return CType(Me("PITAdvShowMAverage"), Boolean)
            End Get
            Set
                Me("PITAdvShowMAverage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("2")>
        Public Property PITAdvShowMAveragePeriod() As Integer
            Get
                Return CType(Me("PITAdvShowMAveragePeriod"), Integer)
            End Get
            Set
                Me("PITAdvShowMAveragePeriod") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowPointAsValue() As Boolean
            Get
                Return CType(Me("PITAdvShowPointAsValue"), Boolean)
            End Get
            Set
                Me("PITAdvShowPointAsValue") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowSDev() As Boolean
            Get
                Return CType(Me("PITAdvShowSDev"), Boolean)
            End Get
            Set
                Me("PITAdvShowSDev") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property PITAdvShowSDevType() As Integer
            Get
                Return CType(Me("PITAdvShowSDevType"), Integer)
            End Get
            Set
                Me("PITAdvShowSDevType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowStatistics() As Boolean
            Get
                Return CType(Me("PITAdvShowStatistics"), Boolean)
            End Get
            Set
                Me("PITAdvShowStatistics") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowTrendline() As Boolean
            Get
                Return CType(Me("PITAdvShowTrendline"), Boolean)
            End Get
            Set
                Me("PITAdvShowTrendline") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvShowTrendlineErrorRange() As Boolean
            Get
                Return CType(Me("PITAdvShowTrendlineErrorRange"), Boolean)
            End Get
            Set
                Me("PITAdvShowTrendlineErrorRange") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property PITAdvShowTrendlineForecast() As Integer
            Get
                Return CType(Me("PITAdvShowTrendlineForecast"), Integer)
            End Get
            Set
                Me("PITAdvShowTrendlineForecast") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property PITAdvShowTrendlineType() As Short
            Get
                Return CType(Me("PITAdvShowTrendlineType"), Short)
            End Get
            Set
                Me("PITAdvShowTrendlineType") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>
        Public Property PITAdvWinPos() As System.Drawing.Point
            Get
                Return CType(Me("PITAdvWinPos"), System.Drawing.Point)
            End Get
            Set
                Me("PITAdvWinPos") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("662, 481")>
        Public Property PITAdvWinSize() As System.Drawing.Size
            Get
                Return CType(Me("PITAdvWinSize"), System.Drawing.Size)
            End Get
            Set
                Me("PITAdvWinSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property PITAdvWinState() As Integer
            Get
                Return CType(Me("PITAdvWinState"), Integer)
            End Get
            Set
                Me("PITAdvWinState") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITAdvZoomIn() As Boolean
            Get
                Return CType(Me("PITAdvZoomIn"), Boolean)
            End Get
            Set
                Me("PITAdvZoomIn") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITEVENT_EXTRAPOLATE() As Boolean
            Get
                Return CType(Me("PITEVENT_EXTRAPOLATE"), Boolean)
            End Get
            Set
                Me("PITEVENT_EXTRAPOLATE") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property PITEVENT_EXTRAPOLATETYPE() As Integer
            Get
                Return CType(Me("PITEVENT_EXTRAPOLATETYPE"), Integer)
            End Get
            Set
                Me("PITEVENT_EXTRAPOLATETYPE") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property PITEVENT_INTERPOLATETYPE() As Integer
            Get
                Return CType(Me("PITEVENT_INTERPOLATETYPE"), Integer)
            End Get
            Set
                Me("PITEVENT_INTERPOLATETYPE") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PITresetDT() As Boolean
            Get
                Return CType(Me("PITresetDT"), Boolean)
            End Get
            Set
                Me("PITresetDT") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PrintLandscape() As Boolean
            Get
                Return CType(Me("PrintLandscape"), Boolean)
            End Get
            Set
                Me("PrintLandscape") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public Property PrintMarginBottom() As Integer
            Get
                Return CType(Me("PrintMarginBottom"), Integer)
            End Get
            Set
                Me("PrintMarginBottom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property PrintMarginCustom() As Boolean
            Get
                Return CType(Me("PrintMarginCustom"), Boolean)
            End Get
            Set
                Me("PrintMarginCustom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public Property PrintMarginLeft() As Integer
            Get
                Return CType(Me("PrintMarginLeft"), Integer)
            End Get
            Set
                Me("PrintMarginLeft") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public Property PrintMarginRight() As Integer
            Get
                Return CType(Me("PrintMarginRight"), Integer)
            End Get
            Set
                Me("PrintMarginRight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("100")>
        Public Property PrintMarginTop() As Integer
            Get
                Return CType(Me("PrintMarginTop"), Integer)
            End Get
            Set
                Me("PrintMarginTop") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property PrintPreviewZoom() As Double
            Get
                Return CType(Me("PrintPreviewZoom"), Double)
            End Get
            Set
                Me("PrintPreviewZoom") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PrintPrinterName() As String
            Get
                Return CType(Me("PrintPrinterName"), String)
            End Get
            Set
                Me("PrintPrinterName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://projects.example/medrec/")>
        Public Property UpdateCheckURL() As String
            Get
                Return CType(Me("UpdateCheckURL"), String)
            End Get
            Set
                Me("UpdateCheckURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1, -1")>
        Public Property WindowLocation() As System.Drawing.Point
            Get
                Return CType(Me("WindowLocation"), System.Drawing.Point)
            End Get
            Set
                Me("WindowLocation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1123, 566")>
        Public Property WindowSize() As System.Drawing.Size
            Get
                Return CType(Me("WindowSize"), System.Drawing.Size)
            End Get
            Set
                Me("WindowSize") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("153")>
        Public Property WindowSplitter2Distance() As Integer
            Get
                Return CType(Me("WindowSplitter2Distance"), Integer)
            End Get
            Set
                Me("WindowSplitter2Distance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("281")>
        Public Property WindowSplitterDistance() As Integer
            Get
                Return CType(Me("WindowSplitterDistance"), Integer)
            End Get
            Set
                Me("WindowSplitterDistance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("-1")>
        Public Property WindowState() As Integer
            Get
                Return CType(Me("WindowState"), Integer)
            End Get
            Set
                Me("WindowState") = value
            End Set
        End Property

    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.MedRec.My.MySettings
            Get
                Return Global.MedRec.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
