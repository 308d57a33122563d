Namespace MelraTo

    ' Data types of the MELRATO service that Reference.vb lacks, with the members the program
    ' reads or sets. XmlSerializer maps each public property to an element of the same name.

    ''' <summary>
    ''' A file or folder of a listing. Path is the parent folder with leading and trailing "\",
    ''' so Path &amp; Name is the full path. Type is "folder" or "file"; Size is the byte count
    ''' as text; DateLastModified reads as "M/d/yyyy h:mm:ss tt".
    ''' </summary>
    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class Item
        Public Property Name As String
        Public Property Path As String
        Public Property Type As String
        Public Property Size As String
        Public Property DateLastModified As String
    End Class

    ''' <summary>
    ''' A volume of the account; its root path is "\" &amp; Username &amp; "\".
    ''' </summary>
    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class UserVolume
        Public Property Username As String
    End Class

    ''' <summary>
    ''' One page of a folder listing. PageNum is the index of the next page to fetch, PageCount
    ''' the number of pages.
    ''' </summary>
    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class ListItemsResult
        Public Property ErrorMessage As String
        Public Property Items As Item()
        Public Property PageNum As Integer
        Public Property PageCount As Integer
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class ListUserVolumesResult
        Public Property ErrorMessage As String
        Public Property UserVolumes As UserVolume()
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class RenameItemResult
        Public Property ErrorMessage As String
        Public Property Renamed As Boolean
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class DeleteItemsResult
        Public Property ErrorMessage As String
        Public Property Deleted As Boolean
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class CreateFolderResult
        Public Property ErrorMessage As String
        Public Property FolderCreated As Boolean
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class CutItemsResult
        Public Property ErrorMessage As String
    End Class

    ''' <summary>
    ''' URL is an absolute http address that a plain GET fetches the file from.
    ''' </summary>
    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class DownloadFileResult
        Public Property ErrorMessage As String
        Public Property URL As String
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class LogoutResult
        Public Property ErrorMessage As String
    End Class

    ''' <summary>
    ''' Path is the full path of the item (Item.Path &amp; Item.Name), Type its Item.Type.
    ''' </summary>
    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class ItemToDelete
        Public Property Path As String
        Public Property Type As String
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class ItemToCut
        Public Property Path As String
        Public Property Type As String
    End Class

    <System.SerializableAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")> _
    Public Class ItemToCopy
        Public Property Path As String
        Public Property Type As String
    End Class
End Namespace
