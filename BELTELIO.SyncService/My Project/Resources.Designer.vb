Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Texts of the folder dialog, looked up in the current UI culture.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("BELTELIO.SyncService.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DialogOrdnerAuswahlFehlerText() As String
            Get
                Return ResourceManager.GetString("DialogOrdnerAuswahlFehlerText")
            End Get
        End Property

        Friend ReadOnly Property DialogOrdnerAuswahlText() As String
            Get
                Return ResourceManager.GetString("DialogOrdnerAuswahlText")
            End Get
        End Property

        Friend ReadOnly Property DialogOrdnerButtonOK() As String
            Get
                Return ResourceManager.GetString("DialogOrdnerButtonOK")
            End Get
        End Property

        Friend ReadOnly Property DialogOrdnerTitel() As String
            Get
                Return ResourceManager.GetString("DialogOrdnerTitel")
            End Get
        End Property

        Friend ReadOnly Property OrdnerAuswahlCheckboxAktiv() As String
            Get
                Return ResourceManager.GetString("OrdnerAuswahlCheckboxAktiv")
            End Get
        End Property

        Friend ReadOnly Property OrdnerAuswahlCheckboxDateiaenderungen() As String
            Get
                Return ResourceManager.GetString("OrdnerAuswahlCheckboxDateiaenderungen")
            End Get
        End Property

        Friend ReadOnly Property OrdnerAuswahlCheckboxUnterordner() As String
            Get
                Return ResourceManager.GetString("OrdnerAuswahlCheckboxUnterordner")
            End Get
        End Property

        Friend ReadOnly Property OrdnerAuswahlFolderDescription() As String
            Get
                Return ResourceManager.GetString("OrdnerAuswahlFolderDescription")
            End Get
        End Property

        Friend ReadOnly Property OrdnerAuswahlLabelName() As String
            Get
                Return ResourceManager.GetString("OrdnerAuswahlLabelName")
            End Get
        End Property

        Friend ReadOnly Property OrdnerAuswahlLabelVerzeichnis() As String
            Get
                Return ResourceManager.GetString("OrdnerAuswahlLabelVerzeichnis")
            End Get
        End Property
    End Module
End Namespace
