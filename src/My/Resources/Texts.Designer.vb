Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class Texts

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ElraVan.Texts", GetType(Texts).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property lvwMonitors_Active() As String
            Get
                Return ResourceManager.GetString("lvwMonitors_Active", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwMonitors_False() As String
            Get
                Return ResourceManager.GetString("lvwMonitors_False", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwMonitors_File() As String
            Get
                Return ResourceManager.GetString("lvwMonitors_File", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwMonitors_Recursive() As String
            Get
                Return ResourceManager.GetString("lvwMonitors_Recursive", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwMonitors_True() As String
            Get
                Return ResourceManager.GetString("lvwMonitors_True", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Action() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Action", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Created() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Created", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Date() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Date", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Deleted() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Deleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Modified() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Modified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Name() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_NewName() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_NewName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Path() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Path", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lvwNotifications_Renamed() As String
            Get
                Return ResourceManager.GetString("lvwNotifications_Renamed", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
