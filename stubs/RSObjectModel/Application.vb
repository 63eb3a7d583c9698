' Stand-in for the CRM host's RSObjectModel.Application: the shared entry point that the parts call.
' Menus, tabs and documents live in the host window (HostWindow); data calls go to the MariaDB stand-in.
Namespace RSObjectModel

    Public Delegate Sub MainMenuItemClickHandler(item As MainMenuItem, source As Object)
    Public Delegate Sub SetStyleHandler(source As Object, e As StringArgs)

    Public NotInheritable Class Application
        Private Sub New()
        End Sub

        Public Shared Property LoginName As String = HostSettings.Value("RS_USER", "admin")
        Public Shared Property ShortUser As String = HostSettings.Value("RS_SHORTUSER", "ADM")
        Public Shared Property UIStyle As String = "Office2007Blue"
        Public Shared ReadOnly Property Settings As New UserSettings
        Public Shared ReadOnly Property Menus As New MenuCollection
        Public Shared ReadOnly Property MainMenuItems As New MainMenuItemCollection
        Public Shared ReadOnly Property Tabs As New List(Of Tab)
        Public Shared ReadOnly Property Documents As New DocumentCollection
        Public Shared Property ActiveDocument As Document
        Public Shared ReadOnly Property Factory As New Factory
        Public Shared ReadOnly Property DataService As New DataService
        Public Shared Property StatusText As String = ""

        Public Shared Event OnSetStyle As SetStyleHandler
        Public Shared Event StatusChanged As EventHandler

        Private Shared _customTables As DataSet

        ''' <summary>The host's cached lookup tables, read from the database on first use.</summary>
        Public Shared Property CustomTables As DataSet
            Get
                If _customTables Is Nothing Then _customTables = DataService.DataServer.LoadCustomTables()
                Return _customTables
            End Get
            Set(value As DataSet)
                _customTables = value
            End Set
        End Property

        Public Shared Sub ShowStatus(sender As Object, text As String)
            StatusText = text
            RaiseEvent StatusChanged(sender, EventArgs.Empty)
        End Sub

        Public Shared Sub SetStyle(style As String)
            UIStyle = style
            RaiseEvent OnSetStyle(Nothing, New StringArgs(style))
        End Sub
    End Class

    Public Class StringArgs
        Inherits EventArgs
        Public Property Data As String
        Public Sub New(data As String)
            Me.Data = data
        End Sub
    End Class

    ''' <summary>The logged-in user's rights, from the environment (RS_ISADMIN, ...); the host sets them at login.</summary>
    Public Class UserSettings
        Public Property IsAdministrator As Boolean = HostSettings.Flag("RS_ISADMIN", True)
        Public Property IsManager As Boolean = HostSettings.Flag("RS_ISMANAGER", True)
        Public Property IsDBAdmin As Boolean = HostSettings.Flag("RS_ISDBADMIN", False)
        Public Property IsEnergize As Boolean = HostSettings.Flag("RS_ISENERGIZE", False)
    End Class

    ''' <summary>Host settings from the environment, pointing at this machine.</summary>
    Public Module HostSettings
        Public Function Value(name As String, fallback As String) As String
            Dim v = Environment.GetEnvironmentVariable(name)
            Return If(String.IsNullOrEmpty(v), fallback, v)
        End Function

        Public Function Flag(name As String, fallback As Boolean) As Boolean
            Return Value(name, fallback.ToString).Equals("true", StringComparison.OrdinalIgnoreCase) OrElse Value(name, "") = "1"
        End Function

        Public ReadOnly Property ConnectionString As String
            Get
                Return String.Format("Server=127.0.0.1;Port={0};Database={1};User ID=root;AllowUserVariables=true;ConvertZeroDateTime=true;CharacterSet=utf8mb4",
                                     Value("RS_DB_PORT", "3307"), Value("RS_DB_NAME", "rs"))
            End Get
        End Property
    End Module

End Namespace
