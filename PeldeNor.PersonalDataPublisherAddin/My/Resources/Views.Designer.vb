Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The Outlook table views that mViews applies, one XML definition per folder type and grouping.
    '''</summary>
    Friend Class Views

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PeldeNor.PersonalDataPublisherAddin.Views", GetType(Views).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property Appointments_with_SharePoint_ID() As String
            Get
                Return ResourceManager.GetString("Appointments_with_SharePoint_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Appointments_grouped_by_SharePoint_List() As String
            Get
                Return ResourceManager.GetString("Appointments_grouped_by_SharePoint_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Appointments_grouped_by_SharePoint_Site() As String
            Get
                Return ResourceManager.GetString("Appointments_grouped_by_SharePoint_Site", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Appointments_grouped_by_SharePoint_Site_and_List() As String
            Get
                Return ResourceManager.GetString("Appointments_grouped_by_SharePoint_Site_and_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tasks_with_SharePoint_ID() As String
            Get
                Return ResourceManager.GetString("Tasks_with_SharePoint_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tasks_grouped_by_SharePoint_List() As String
            Get
                Return ResourceManager.GetString("Tasks_grouped_by_SharePoint_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tasks_grouped_by_SharePoint_Site() As String
            Get
                Return ResourceManager.GetString("Tasks_grouped_by_SharePoint_Site", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tasks_grouped_by_SharePoint_Site_and_List() As String
            Get
                Return ResourceManager.GetString("Tasks_grouped_by_SharePoint_Site_and_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Messages_with_SharePoint_ID() As String
            Get
                Return ResourceManager.GetString("Messages_with_SharePoint_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Messages_grouped_by_SharePoint_List() As String
            Get
                Return ResourceManager.GetString("Messages_grouped_by_SharePoint_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Messages_grouped_by_SharePoint_Site() As String
            Get
                Return ResourceManager.GetString("Messages_grouped_by_SharePoint_Site", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Messages_grouped_by_SharePoint_Site_and_List() As String
            Get
                Return ResourceManager.GetString("Messages_grouped_by_SharePoint_Site_and_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Journals_with_SharePoint_ID() As String
            Get
                Return ResourceManager.GetString("Journals_with_SharePoint_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Journals_grouped_by_SharePoint_List() As String
            Get
                Return ResourceManager.GetString("Journals_grouped_by_SharePoint_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Journals_grouped_by_SharePoint_Site() As String
            Get
                Return ResourceManager.GetString("Journals_grouped_by_SharePoint_Site", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Journals_grouped_by_SharePoint_Site_and_List() As String
            Get
                Return ResourceManager.GetString("Journals_grouped_by_SharePoint_Site_and_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Contacts_with_SharePoint_ID() As String
            Get
                Return ResourceManager.GetString("Contacts_with_SharePoint_ID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Contacts_grouped_by_SharePoint_List() As String
            Get
                Return ResourceManager.GetString("Contacts_grouped_by_SharePoint_List", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Contacts_grouped_by_SharePoint_Site() As String
            Get
                Return ResourceManager.GetString("Contacts_grouped_by_SharePoint_Site", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Contacts_grouped_by_SharePoint_Site_and_List() As String
            Get
                Return ResourceManager.GetString("Contacts_grouped_by_SharePoint_Site_and_List", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
