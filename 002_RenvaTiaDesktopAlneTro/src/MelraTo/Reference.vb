' Defines plain data classes that carry the values of XML messages. The XmlType attribute on each
' class binds it to one shared XML namespace, and XmlSerializer honors that attribute. Each class
' stores one private backing field per public read-write property and has no logic, validation or
' calls to other classes. Most classes pair an ErrorMessage string with the payload of one
' operation, and a few refer to each other: SendElinkListResult holds ElinkDetails,
' SendElinkResult holds ElinkURL, and ItemAdvPropertiesResult extends ItemPropertiesResult. Only
' public property names and types shape the XML, so they must stay matched to the messages being
' read.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MelraTo

    ''' <summary>
    ''' Carries three strings: ErrorMessage, Token and ClientEncryptedPassword. DebuggerStepThrough
    ''' makes the debugger step over these accessor bodies. Serializable allows runtime binary
    ''' serialization. DesignerCategory("code") makes the designer open the class as code. XmlType
    ''' gives it an XML type name in the shared namespace. The same five attributes appear on every
    ''' class below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class LoginResult

        ''' <summary>
        ''' XmlSerializer ignores private fields, so renaming a backing field is harmless. Renaming
        ''' a public property changes the XML element name it reads and writes. When the XML has no
        ''' matching element, the field stays at its default of Nothing. An empty element gives an
        ''' empty string instead.
        ''' </summary>
        Private errorMessageField As String

        Private tokenField As String

        ''' <summary>
        ''' Only stored and returned here. Nothing in this class encrypts, decrypts or checks the
        ''' value.
        ''' </summary>
        Private clientEncryptedPasswordField As String

        ''' <summary>
        ''' Accessor that reads and writes errorMessageField directly. The property name, not the
        ''' field name, is the XML element name used for this value.
        ''' </summary>
        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                ' This Set block declares no parameter, so Visual Basic supplies an implicit value
                ' argument of the property's type. It behaves the same as the explicit Set(ByVal
                ' value As String) form used in the other classes.
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property

        Public Property ClientEncryptedPassword() As String
            Get
                Return Me.clientEncryptedPasswordField
            End Get
            Set
                Me.clientEncryptedPasswordField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds an error message and one UserParam string. Neither value is parsed or split here, so
    ''' any structure inside UserParam is for the caller to interpret.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class UserParamResult

        Private errorMessageField As String

        ''' <summary>
        ''' Kept as a single opaque string. With Option Strict Off, assigning it to a numeric
        ''' variable would convert it implicitly, and that conversion throws InvalidCastException
        ''' when the text is not numeric.
        ''' </summary>
        Private userParamField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property UserParam() As String
            Get
                Return Me.userParamField
            End Get
            Set(ByVal value As String)
                Me.userParamField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds twenty-one String properties, ErrorMessage included. Flag-like values such as
    ''' SaveSentFaxes and UseACoverPage are strings, not Booleans, so their XML text is kept exactly
    ''' as received. Any element missing from the XML leaves its property as Nothing. The class does
    ''' no defaulting, trimming or cross-field checks, so a caller must not assume related values,
    ''' such as the sender fields, are all present together.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class FaxDefaultsResult

        Private errorMessageField As String

        ''' <summary>
        ''' One string despite the plural name. No splitting into separate numbers happens here, so
        ''' any separator inside the value stays embedded in the text.
        ''' </summary>
        Private recipientFaxNumbersField As String

        Private recipientNamesField As String

        Private recipientCompanyNameField As String

        ''' <summary>
        ''' Like RecipientFaxNumbers, this is a single string. Any list it encodes stays unsplit
        ''' until the caller processes it.
        ''' </summary>
        Private recipientEmailAddressesField As String

        Private recipientAlternateFaxNumberField As String

        Private recipientVoiceNumberField As String

        ''' <summary>
        ''' Stored as text. Nothing here checks it against the UseACoverPage flag or the
        ''' CoverPageSubject value.
        ''' </summary>
        Private recipientCoverSheetField As String

        Private sendersNameField As String

        Private sendersVoiceNumberField As String

        Private sendersFaxNumberField As String

        Private sendersEmailAddressField As String

        Private sendersCompanyNameField As String

        ''' <summary>
        ''' Kept as free text, not an enumeration, so an unexpected code from the XML is accepted
        ''' without error.
        ''' </summary>
        Private faxSensitivityCodeField As String

        Private faxReferenceNumberField As String

        ''' <summary>
        ''' Typed String rather than Boolean. Converting it with CBool is left to the caller: for
        ''' example, CBool("True") gives True, while CBool("yes") throws InvalidCastException.
        ''' </summary>
        Private saveSentFaxesField As String

        Private saveCoverPageAsDefaultField As String

        Private saveRecipientAsDefaultField As String

        Private saveSenderAsDefaultField As String

        ''' <summary>
        ''' String, like the other flags in this class. It does not control whether
        ''' coverPageSubjectField is filled, and the two are not checked against each other.
        ''' </summary>
        Private useACoverPageField As String

        Private coverPageSubjectField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property RecipientFaxNumbers() As String
            Get
                Return Me.recipientFaxNumbersField
            End Get
            Set(ByVal value As String)
                Me.recipientFaxNumbersField = value
            End Set
        End Property

        Public Property RecipientNames() As String
            Get
                Return Me.recipientNamesField
            End Get
            Set(ByVal value As String)
                Me.recipientNamesField = value
            End Set
        End Property

        Public Property RecipientCompanyName() As String
            Get
                Return Me.recipientCompanyNameField
            End Get
            Set(ByVal value As String)
                Me.recipientCompanyNameField = value
            End Set
        End Property

        Public Property RecipientEmailAddresses() As String
            Get
                Return Me.recipientEmailAddressesField
            End Get
            Set(ByVal value As String)
                Me.recipientEmailAddressesField = value
            End Set
        End Property

        Public Property RecipientAlternateFaxNumber() As String
            Get
                Return Me.recipientAlternateFaxNumberField
            End Get
            Set(ByVal value As String)
                Me.recipientAlternateFaxNumberField = value
            End Set
        End Property

        Public Property RecipientVoiceNumber() As String
            Get
                Return Me.recipientVoiceNumberField
            End Get
            Set(ByVal value As String)
                Me.recipientVoiceNumberField = value
            End Set
        End Property

        Public Property RecipientCoverSheet() As String
            Get
                Return Me.recipientCoverSheetField
            End Get
            Set(ByVal value As String)
                Me.recipientCoverSheetField = value
            End Set
        End Property

        Public Property SendersName() As String
            Get
                Return Me.sendersNameField
            End Get
            Set(ByVal value As String)
                Me.sendersNameField = value
            End Set
        End Property

        Public Property SendersVoiceNumber() As String
            Get
                Return Me.sendersVoiceNumberField
            End Get
            Set(ByVal value As String)
                Me.sendersVoiceNumberField = value
            End Set
        End Property

        Public Property SendersFaxNumber() As String
            Get
                Return Me.sendersFaxNumberField
            End Get
            Set(ByVal value As String)
                Me.sendersFaxNumberField = value
            End Set
        End Property

        Public Property SendersEmailAddress() As String
            Get
                Return Me.sendersEmailAddressField
            End Get
            Set(ByVal value As String)
                Me.sendersEmailAddressField = value
            End Set
        End Property

        Public Property SendersCompanyName() As String
            Get
                Return Me.sendersCompanyNameField
            End Get
            Set(ByVal value As String)
                Me.sendersCompanyNameField = value
            End Set
        End Property

        Public Property FaxSensitivityCode() As String
            Get
                Return Me.faxSensitivityCodeField
            End Get
            Set(ByVal value As String)
                Me.faxSensitivityCodeField = value
            End Set
        End Property

        Public Property FaxReferenceNumber() As String
            Get
                Return Me.faxReferenceNumberField
            End Get
            Set(ByVal value As String)
                Me.faxReferenceNumberField = value
            End Set
        End Property

        Public Property SaveSentFaxes() As String
            Get
                Return Me.saveSentFaxesField
            End Get
            Set(ByVal value As String)
                Me.saveSentFaxesField = value
            End Set
        End Property

        Public Property SaveCoverPageAsDefault() As String
            Get
                Return Me.saveCoverPageAsDefaultField
            End Get
            Set(ByVal value As String)
                Me.saveCoverPageAsDefaultField = value
            End Set
        End Property

        Public Property SaveRecipientAsDefault() As String
            Get
                Return Me.saveRecipientAsDefaultField
            End Get
            Set(ByVal value As String)
                Me.saveRecipientAsDefaultField = value
            End Set
        End Property

        Public Property SaveSenderAsDefault() As String
            Get
                Return Me.saveSenderAsDefaultField
            End Get
            Set(ByVal value As String)
                Me.saveSenderAsDefaultField = value
            End Set
        End Property

        Public Property UseACoverPage() As String
            Get
                Return Me.useACoverPageField
            End Get
            Set(ByVal value As String)
                Me.useACoverPageField = value
            End Set
        End Property

        Public Property CoverPageSubject() As String
            Get
                Return Me.coverPageSubjectField
            End Get
            Set(ByVal value As String)
                Me.coverPageSubjectField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds an error message and a ProcessID. Here ProcessID is a String, while
    ''' ConvertImageResult.ProcessID is an Integer. Copying between them converts implicitly under
    ''' Option Strict Off: "42" becomes 42, but "abc" throws InvalidCastException at run time.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class FaxSendResult

        Private errorMessageField As String

        ''' <summary>
        ''' Text form of the identifier. No numeric parsing happens on deserialization, so any
        ''' characters from the XML are accepted.
        ''' </summary>
        Private processIDField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ProcessID() As String
            Get
                Return Me.processIDField
            End Get
            Set(ByVal value As String)
                Me.processIDField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs an error message with a StatusCode kept as text. Comparing it to numbers needs an
    ''' explicit conversion, and no set of valid codes is enforced here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ConvertImageStatusResult

        Private errorMessageField As String

        ''' <summary>
        ''' Kept as a string, so "01" and "1" stay different values unless the caller parses them.
        ''' </summary>
        Private statusCodeField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property StatusCode() As String
            Get
                Return Me.statusCodeField
            End Get
            Set(ByVal value As String)
                Me.statusCodeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Integer ProcessID, unlike the String ProcessID in FaxSendResult. If the element is missing,
    ''' ProcessID stays 0, which looks the same as a real 0. If the element holds non-integer text,
    ''' XmlSerializer fails the whole deserialization instead of skipping the field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ConvertImageResult

        Private errorMessageField As String

        ''' <summary>
        ''' Value type, so it can never be Nothing. The "not supplied" case and 0 cannot be told
        ''' apart after deserialization.
        ''' </summary>
        Private processIDField As Integer

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ProcessID() As Integer
            Get
                Return Me.processIDField
            End Get
            Set(ByVal value As Integer)
                Me.processIDField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Mixes numeric and text values. FileExists is a Short, not a Boolean, so a caller tests it as
    ''' a number. Size and DateLastModifiedInGMT are strings that are not parsed here.
    ''' DateTimeInTicks is a 64-bit Long. Missing numeric elements leave 0, and missing strings
    ''' leave Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class FilePropertiesResult

        ''' <summary>
        ''' Short holds values from -32768 to 32767. XML text outside that range, or text that is
        ''' not an integer, makes deserialization throw.
        ''' </summary>
        Private fileExistsField As Short

        Private errorMessageField As String

        Private sizeField As String

        ''' <summary>
        ''' Kept as received text. No date parsing or time-zone conversion happens here, despite the
        ''' GMT in the name.
        ''' </summary>
        Private dateLastModifiedInGMTField As String

        ''' <summary>
        ''' A Long, so values up to 9,223,372,036,854,775,807 fit. A missing element leaves 0.
        ''' </summary>
        Private dateTimeInTicksField As Long

        Public Property FileExists() As Short
            Get
                Return Me.fileExistsField
            End Get
            Set(ByVal value As Short)
                Me.fileExistsField = value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Size() As String
            Get
                Return Me.sizeField
            End Get
            Set(ByVal value As String)
                Me.sizeField = value
            End Set
        End Property

        Public Property DateLastModifiedInGMT() As String
            Get
                Return Me.dateLastModifiedInGMTField
            End Get
            Set(ByVal value As String)
                Me.dateLastModifiedInGMTField = value
            End Set
        End Property

        Public Property DateTimeInTicks() As Long
            Get
                Return Me.dateTimeInTicksField
            End Get
            Set(ByVal value As Long)
                Me.dateTimeInTicksField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a URL string with an EmailAddress string and carries no ErrorMessage. It serves as the
    ''' element type of SendElinkListResult.ElinksDetails.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ElinkDetails

        ''' <summary>
        ''' The backing field's odd casing, uRL, does not affect the XML. Only the public property
        ''' name URL becomes the element name.
        ''' </summary>
        Private uRLField As String

        Private emailAddressField As String

        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property

        Public Property EmailAddress() As String
            Get
                Return Me.emailAddressField
            End Get
            Set(ByVal value As String)
                Me.emailAddressField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reports ErrorMessage, an ELinkSent flag and an array of ElinkDetails. XmlSerializer writes
    ''' the array as an ElinksDetails wrapper element with one ElinkDetails child per entry. A
    ''' missing wrapper leaves the array as Nothing, and an empty wrapper gives a zero-length array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class SendElinkListResult

        Private errorMessageField As String

        ''' <summary>
        ''' Boolean defaults to False, so a reply that omits this element reads the same as an
        ''' explicit false. XML boolean text accepts true, false, 1 or 0.
        ''' </summary>
        Private eLinkSentField As Boolean

        ''' <summary>
        ''' Can be Nothing. Looping over it with For Each or reading Length without a check throws
        ''' NullReferenceException. The array has no link to ELinkSent, so its contents are not
        ''' checked against that flag.
        ''' </summary>
        Private elinksDetailsField() As ElinkDetails

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ELinkSent() As Boolean
            Get
                Return Me.eLinkSentField
            End Get
            Set(ByVal value As Boolean)
                Me.eLinkSentField = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the caller's array reference without copying. Later changes to that
        ''' array show through this property.
        ''' </summary>
        Public Property ElinksDetails() As ElinkDetails()
            Get
                Return Me.elinksDetailsField
            End Get
            Set(ByVal value As ElinkDetails())
                Me.elinksDetailsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds an error message and a GroupShareCreated flag. The flag defaults to False when the
    ''' element is absent, so a missing element and a refusal look identical.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class GroupShareAddResult

        Private errorMessageField As String

        Private groupShareCreatedField As Boolean

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property GroupShareCreated() As Boolean
            Get
                Return Me.groupShareCreatedField
            End Get
            Set(ByVal value As Boolean)
                Me.groupShareCreatedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same shape as GroupShareAddResult, with UserCreated as the Boolean. It defaults to False on
    ''' a missing element, and ErrorMessage is not cleared or set based on it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class UserAddResult

        Private errorMessageField As String

        Private userCreatedField As Boolean

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property UserCreated() As Boolean
            Get
                Return Me.userCreatedField
            End Get
            Set(ByVal value As Boolean)
                Me.userCreatedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Four strings: ErrorMessage, Version, URL and SizeInBytes. Because Version is text, ordinal
    ''' string ordering differs from numeric ordering: "10.0" sorts before "9.0". SizeInBytes must
    ''' be converted before any arithmetic, and a non-numeric value throws when converted.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class GetClientAppInfoResult

        Private errorMessageField As String

        Private versionField As String

        Private uRLField As String

        ''' <summary>
        ''' Kept as text, so a value larger than Integer.MaxValue (2,147,483,647) still
        ''' deserializes. Converting it with CInt would then overflow, while CLng would not.
        ''' </summary>
        Private sizeInBytesField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As String)
                Me.versionField = value
            End Set
        End Property

        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property

        Public Property SizeInBytes() As String
            Get
                Return Me.sizeInBytesField
            End Get
            Set(ByVal value As String)
                Me.sizeInBytesField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Defaults for one feature. ShareDays is the only Integer, and the flags and email texts are
    ''' strings. It repeats several property names from GetELinkDefaultsResult, such as ShareDays,
    ''' FlagLog and EmailSubject. The two classes share no base type or interface, so code that
    ''' handles both must address each type separately.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class GetDropBoxDefaultsResult

        Private errorMessageField As String

        ''' <summary>
        ''' Integer, so a missing element gives 0 rather than Nothing, and a non-integer value makes
        ''' deserialization fail.
        ''' </summary>
        Private shareDaysField As Integer

        Private flagLogField As String

        Private flagEmailField As String

        Private flagEmailFromSystemField As String

        Private emailSubjectField As String

        Private emailBodyField As String

        Private flagAttachmentField As String

        Private flagReadReceiptField As String

        Private flagOverwriteField As String

        ''' <summary>
        ''' Kept as plain text. No prompt is shown and no folder name is checked here.
        ''' </summary>
        Private subFolderNamePromptField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ShareDays() As Integer
            Get
                Return Me.shareDaysField
            End Get
            Set(ByVal value As Integer)
                Me.shareDaysField = value
            End Set
        End Property

        Public Property FlagLog() As String
            Get
                Return Me.flagLogField
            End Get
            Set(ByVal value As String)
                Me.flagLogField = value
            End Set
        End Property

        Public Property FlagEmail() As String
            Get
                Return Me.flagEmailField
            End Get
            Set(ByVal value As String)
                Me.flagEmailField = value
            End Set
        End Property

        Public Property FlagEmailFromSystem() As String
            Get
                Return Me.flagEmailFromSystemField
            End Get
            Set(ByVal value As String)
                Me.flagEmailFromSystemField = value
            End Set
        End Property

        Public Property EmailSubject() As String
            Get
                Return Me.emailSubjectField
            End Get
            Set(ByVal value As String)
                Me.emailSubjectField = value
            End Set
        End Property

        Public Property EmailBody() As String
            Get
                Return Me.emailBodyField
            End Get
            Set(ByVal value As String)
                Me.emailBodyField = value
            End Set
        End Property

        Public Property FlagAttachment() As String
            Get
                Return Me.flagAttachmentField
            End Get
            Set(ByVal value As String)
                Me.flagAttachmentField = value
            End Set
        End Property

        Public Property FlagReadReceipt() As String
            Get
                Return Me.flagReadReceiptField
            End Get
            Set(ByVal value As String)
                Me.flagReadReceiptField = value
            End Set
        End Property

        Public Property FlagOverwrite() As String
            Get
                Return Me.flagOverwriteField
            End Get
            Set(ByVal value As String)
                Me.flagOverwriteField = value
            End Set
        End Property

        Public Property SubFolderNamePrompt() As String
            Get
                Return Me.subFolderNamePromptField
            End Get
            Set(ByVal value As String)
                Me.subFolderNamePromptField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds fifteen properties. ShareDays and DownloadLimit are Integers, and the flags, watermark
    ''' texts and email texts are Strings. Both Integers read 0 when their element is missing, so a
    ''' caller cannot distinguish "no limit given" from an actual 0 limit using this object alone.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class GetELinkDefaultsResult

        Private errorMessageField As String

        Private shareDaysField As Integer

        Private flagLogField As String

        Private flagEmailField As String

        Private flagMediaViewField As String

        ''' <summary>
        ''' Value type that defaults to 0. Nothing in this class gives 0 or negative numbers a
        ''' special meaning.
        ''' </summary>
        Private downloadLimitField As Integer

        Private flagViewOnlyField As String

        ''' <summary>
        ''' Stored separately from WatermarkCenter and WatermarkBottom. No rule here ties the flag
        ''' to whether those texts are filled.
        ''' </summary>
        Private flagWatermarkField As String

        Private watermarkCenterField As String

        Private watermarkBottomField As String

        Private flagEmailFromSystemField As String

        Private emailSubjectField As String

        Private emailBodyField As String

        Private flagAttachmentField As String

        Private flagReadReceiptField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ShareDays() As Integer
            Get
                Return Me.shareDaysField
            End Get
            Set(ByVal value As Integer)
                Me.shareDaysField = value
            End Set
        End Property

        Public Property FlagLog() As String
            Get
                Return Me.flagLogField
            End Get
            Set(ByVal value As String)
                Me.flagLogField = value
            End Set
        End Property

        Public Property FlagEmail() As String
            Get
                Return Me.flagEmailField
            End Get
            Set(ByVal value As String)
                Me.flagEmailField = value
            End Set
        End Property

        Public Property FlagMediaView() As String
            Get
                Return Me.flagMediaViewField
            End Get
            Set(ByVal value As String)
                Me.flagMediaViewField = value
            End Set
        End Property

        Public Property DownloadLimit() As Integer
            Get
                Return Me.downloadLimitField
            End Get
            Set(ByVal value As Integer)
                Me.downloadLimitField = value
            End Set
        End Property

        Public Property FlagViewOnly() As String
            Get
                Return Me.flagViewOnlyField
            End Get
            Set(ByVal value As String)
                Me.flagViewOnlyField = value
            End Set
        End Property

        Public Property FlagWatermark() As String
            Get
                Return Me.flagWatermarkField
            End Get
            Set(ByVal value As String)
                Me.flagWatermarkField = value
            End Set
        End Property

        Public Property WatermarkCenter() As String
            Get
                Return Me.watermarkCenterField
            End Get
            Set(ByVal value As String)
                Me.watermarkCenterField = value
            End Set
        End Property

        Public Property WatermarkBottom() As String
            Get
                Return Me.watermarkBottomField
            End Get
            Set(ByVal value As String)
                Me.watermarkBottomField = value
            End Set
        End Property

        Public Property FlagEmailFromSystem() As String
            Get
                Return Me.flagEmailFromSystemField
            End Get
            Set(ByVal value As String)
                Me.flagEmailFromSystemField = value
            End Set
        End Property

        Public Property EmailSubject() As String
            Get
                Return Me.emailSubjectField
            End Get
            Set(ByVal value As String)
                Me.emailSubjectField = value
            End Set
        End Property

        Public Property EmailBody() As String
            Get
                Return Me.emailBodyField
            End Get
            Set(ByVal value As String)
                Me.emailBodyField = value
            End Set
        End Property

        Public Property FlagAttachment() As String
            Get
                Return Me.flagAttachmentField
            End Get
            Set(ByVal value As String)
                Me.flagAttachmentField = value
            End Set
        End Property

        Public Property FlagReadReceipt() As String
            Get
                Return Me.flagReadReceiptField
            End Get
            Set(ByVal value As String)
                Me.flagReadReceiptField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Returns an error message and an UploadPath string. The path is kept exactly as received,
    ''' with no normalization, existence check or separator handling.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ClientGetUploadPathResult

        Private errorMessageField As String

        Private uploadPathField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property UploadPath() As String
            Get
                Return Me.uploadPathField
            End Get
            Set(ByVal value As String)
                Me.uploadPathField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds ErrorMessage, Version and URL as strings, with the same text-ordering behavior noted
    ''' for GetClientAppInfoResult.Version. The two classes are unrelated types, so values pass
    ''' between them only by copying properties one by one.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ClientGetAddInVersionResult

        Private errorMessageField As String

        Private versionField As String

        Private uRLField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As String)
                Me.versionField = value
            End Set
        End Property

        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wraps a single URL string. It is the element type of SendElinkResult.ELinkURLs, so each
    ''' array entry becomes one ElinkURL element holding a URL child.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ElinkURL

        Private uRLField As String

        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Like SendElinkListResult, but the array holds ElinkURL items (URL only) instead of
    ''' ElinkDetails (URL plus email address). A missing ELinkURLs wrapper leaves Nothing, and an
    ''' empty one gives a zero-length array.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class SendElinkResult

        Private errorMessageField As String

        Private eLinkSentField As Boolean

        ''' <summary>
        ''' The array length is not tied to ELinkSent, so a True flag does not guarantee any
        ''' entries. Check for Nothing before indexing.
        ''' </summary>
        Private eLinkURLsField() As ElinkURL

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ELinkSent() As Boolean
            Get
                Return Me.eLinkSentField
            End Get
            Set(ByVal value As Boolean)
                Me.eLinkSentField = value
            End Set
        End Property

        Public Property ELinkURLs() As ElinkURL()
            Get
                Return Me.eLinkURLsField
            End Get
            Set(ByVal value As ElinkURL())
                Me.eLinkURLsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a Type string with a Path string and has no ErrorMessage. Type is free text, not an
    ''' enumeration, so any value from the XML is accepted.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ItemDetails

        Private typeField As String

        Private pathField As String

        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As String)
                Me.typeField = value
            End Set
        End Property

        Public Property Path() As String
            Get
                Return Me.pathField
            End Get
            Set(ByVal value As String)
                Me.pathField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reports an error message with an Integer SuccessCount. A missing count reads as 0, the same
    ''' value as a reply that succeeded on nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class DocIndexingResult

        Private errorMessageField As String

        Private successCountField As Integer

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property SuccessCount() As Integer
            Get
                Return Me.successCountField
            End Get
            Set(ByVal value As Integer)
                Me.successCountField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds a single Path string. Nothing here checks that the path exists or has a valid form.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ItemToIndex

        Private pathField As String

        Public Property Path() As String
            Get
                Return Me.pathField
            End Get
            Set(ByVal value As String)
                Me.pathField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Indexed is a Short and PageNumber is a Long, so both read 0 when absent. Out-of-range or
    ''' non-numeric text in either element makes deserialization throw rather than truncate.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class IndexedItemPropertiesResult

        Private errorMessageField As String

        Private indexedField As Short

        Private pageNumberField As Long

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Indexed() As Short
            Get
                Return Me.indexedField
            End Get
            Set(ByVal value As Short)
                Me.indexedField = value
            End Set
        End Property

        Public Property PageNumber() As Long
            Get
                Return Me.pageNumberField
            End Get
            Set(ByVal value As Long)
                Me.pageNumberField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries an error message and the raw bytes of an image. The bytes travel in the XML as
    ''' base64 text and are decoded back into a single Byte array held fully in memory.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ItemImageResult

        Private errorMessageField As String

        ''' <summary>
        ''' Can be Nothing when the element is missing. The setter and getter pass the array
        ''' reference through without copying.
        ''' </summary>
        Private imageStreamField() As Byte

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        ''' <summary>
        ''' The base64Binary data type makes XmlSerializer encode the bytes as base64 text. Each 3
        ''' bytes become 4 characters: a 3-byte array becomes 4 characters, and a 4-byte array
        ''' becomes 8 characters including padding, so the XML runs about a third larger than the
        ''' image.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property ImageStream() As Byte()
            Get
                Return Me.imageStreamField
            End Get
            Set(ByVal value As Byte())
                Me.imageStreamField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds five string properties: ErrorMessage, Size, Count, DateCreated and DateLastModified.
    ''' XmlInclude registers ItemAdvPropertiesResult with the serializer. That lets a serializer
    ''' built for this base type read an element whose xsi:type names the derived class and create
    ''' that class. It also lets the serializer write a derived instance. Without the attribute, the
    ''' derived type would be unknown to that serializer.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/"),  _
        System.Xml.Serialization.XmlIncludeAttribute(GetType(ItemAdvPropertiesResult))>  _
    Public Class ItemPropertiesResult

        Private errorMessageField As String

        ''' <summary>
        ''' Size and Count are strings, so numeric comparisons need an explicit conversion, and that
        ''' conversion throws on text that is not numeric.
        ''' </summary>
        Private sizeField As String

        Private countField As String

        ''' <summary>
        ''' Dates stay as received text. No format or time zone is assumed or parsed here.
        ''' </summary>
        Private dateCreatedField As String

        Private dateLastModifiedField As String

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Size() As String
            Get
                Return Me.sizeField
            End Get
            Set(ByVal value As String)
                Me.sizeField = value
            End Set
        End Property

        Public Property Count() As String
            Get
                Return Me.countField
            End Get
            Set(ByVal value As String)
                Me.countField = value
            End Set
        End Property

        Public Property DateCreated() As String
            Get
                Return Me.dateCreatedField
            End Get
            Set(ByVal value As String)
                Me.dateCreatedField = value
            End Set
        End Property

        Public Property DateLastModified() As String
            Get
                Return Me.dateLastModifiedField
            End Get
            Set(ByVal value As String)
                Me.dateLastModifiedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds four version-control text fields to the five inherited ones. A value typed as
    ''' ItemPropertiesResult may hold this class at run time, so a caller tests it with TypeOf ...
    ''' Is ItemAdvPropertiesResult before reading these fields.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class ItemAdvPropertiesResult
        Inherits ItemPropertiesResult

        ''' <summary>
        ''' The underscore is part of the element name VC_Comments. Changing the property spelling
        ''' changes which XML element fills it.
        ''' </summary>
        Private vC_CommentsField As String

        Private vC_CheckoutCommentsField As String

        ''' <summary>
        ''' A date kept as text, like the base class dates. It is not parsed or compared here.
        ''' </summary>
        Private vC_CheckoutStatusDateField As String

        Private vC_CheckoutStatusByNameField As String

        Public Property VC_Comments() As String
            Get
                Return Me.vC_CommentsField
            End Get
            Set(ByVal value As String)
                Me.vC_CommentsField = value
            End Set
        End Property

        Public Property VC_CheckoutComments() As String
            Get
                Return Me.vC_CheckoutCommentsField
            End Get
            Set(ByVal value As String)
                Me.vC_CheckoutCommentsField = value
            End Set
        End Property

        Public Property VC_CheckoutStatusDate() As String
            Get
                Return Me.vC_CheckoutStatusDateField
            End Get
            Set(ByVal value As String)
                Me.vC_CheckoutStatusDateField = value
            End Set
        End Property

        Public Property VC_CheckoutStatusByName() As String
            Get
                Return Me.vC_CheckoutStatusByNameField
            End Get
            Set(ByVal value As String)
                Me.vC_CheckoutStatusByNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Reports whether a chunk was appended. ChunkAppended is False both on failure and when the
    ''' element is missing, so ErrorMessage is the only extra detail this class provides.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class AppendChunkResult

        Private errorMessageField As String

        Private chunkAppendedField As Boolean

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property ChunkAppended() As Boolean
            Get
                Return Me.chunkAppendedField
            End Get
            Set(ByVal value As Boolean)
                Me.chunkAppendedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' ErrorMessage plus an Uploaded flag. The flag defaults to False, and the class does not keep
    ''' the two values consistent with each other.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class UploadFileResult

        Private errorMessageField As String

        Private uploadedField As Boolean

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Uploaded() As Boolean
            Get
                Return Me.uploadedField
            End Get
            Set(ByVal value As Boolean)
                Me.uploadedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same pattern as UploadFileResult, with Pasted as the Boolean. It defaults to False when the
    ''' element is absent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class PasteResult

        Private errorMessageField As String

        Private pastedField As Boolean

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Pasted() As Boolean
            Get
                Return Me.pastedField
            End Get
            Set(ByVal value As Boolean)
                Me.pastedField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same pattern again, with Copied as the Boolean that defaults to False. It gives no per-item
    ''' count or list, so a partial copy cannot be told apart from a full one here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
        System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1433"),  _
        System.SerializableAttribute(),  _
        System.ComponentModel.DesignerCategoryAttribute("code"),  _
        System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.renvatia.com/")>  _
    Public Class CopyItemsResult

        Private errorMessageField As String

        Private copiedField As Boolean

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set(ByVal value As String)
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Copied() As Boolean
            Get
                Return Me.copiedField
            End Get
            Set(ByVal value As Boolean)
                Me.copiedField = value
            End Set
        End Property
    End Class
End Namespace
