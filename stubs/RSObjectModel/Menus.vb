' Stand-in for the host's menus, documents and tabs (RSObjectModel.Menu, MainMenuItem, Document, Tab).
Namespace RSObjectModel

    ''' <summary>
    ''' Models the host's menus, the items parts add, documents and tabs: adding an item or a
    ''' document raises an event that HostWindow handles, and creating, adding or showing a document
    ''' each makes it Application.ActiveDocument.
    ''' </summary>
    Public Class Menu
        Public Property Name As String
        Public Property Tag As Object
        Public Sub New(name As String)
            Me.Name = name
            Tag = name
        End Sub
    End Class

    Public Class MenuCollection
        Inherits List(Of Menu)
        Public Sub New()
            ' 0 is Entry, 1 is Exit, 2 is Reports, 3 is Administration
            For Each n In {"Entry", "Exit", "Reports", "Administration"}
                Add(New Menu(n))
            Next
        End Sub
    End Class

    Public Class MainMenuItem
        Public Property Name As String
        Public Property Text As String
        Public Property ParentTag As Object
        Public Property Owner As Object
        Public Sub New(name As String, text As String, parentTag As Object, owner As Object)
            Me.Name = name
            Me.Text = text
            Me.ParentTag = parentTag
            Me.Owner = owner
        End Sub
    End Class

    Public Class MainMenuItemCollection
        Inherits List(Of MainMenuItem)
        Public Event OnClick As MainMenuItemClickHandler
        Public Event ItemAdded As MainMenuItemClickHandler

        Public Shadows Sub Add(item As MainMenuItem)
            MyBase.Add(item)
            RaiseEvent ItemAdded(item, Me)
        End Sub

        ''' <summary>Raised by the host window when the user clicks a part's menu item.</summary>
        Public Sub Click(item As MainMenuItem, source As Object)
            RaiseEvent OnClick(item, source)
        End Sub
    End Class

    Public Class Document
        Public Property Title As String
        Public Property Name As String
        Public Property Id As String
        Public Property InspectorType As Object
        Public Property DataObject As Object
        Public Property Inspector As Object
    End Class

    Public Class DocumentCollection
        Inherits List(Of Document)
        Public Event DocumentAdded As EventHandler

        ''' <summary>The new document is the active one at once: the Inspector that the caller constructs next reads ActiveDocument.</summary>
        Public Function [New](title As String, name As String, id As String) As Document
            Application.ActiveDocument = New Document With {.Title = title, .Name = name, .Id = id}
            Return Application.ActiveDocument
        End Function

        Public Shadows Sub Add(doc As Document)
            MyBase.Add(doc)
            Application.ActiveDocument = doc
            RaiseEvent DocumentAdded(doc, EventArgs.Empty)
        End Sub
    End Class

    Public Class Tab
        Public Property Name As String
        Public Property Document As Document
        Public Property Page As TabPage

        Public Sub Show()
            If Page IsNot Nothing AndAlso TypeOf Page.Parent Is TabControl Then CType(Page.Parent, TabControl).SelectedTab = Page
            Application.ActiveDocument = Document
        End Sub
    End Class

End Namespace
