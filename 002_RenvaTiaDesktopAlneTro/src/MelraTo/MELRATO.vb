Namespace MelraTo

    ''' <summary>
    ''' SOAP client of the MELRATO web service (SOAP 1.1, document/literal, wrapped), with the
    ''' synchronous operations that the program calls. The service URL is the appSettings key
    ''' MelratoUrl of the program's configuration file.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="MELRATOSoap", [Namespace]:="http://api.renvatia.com/")> _
    Partial Public Class MELRATO
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each new MELRATO takes its address from the MelratoUrl appSettings key; AppSettings
        ''' yields Nothing for a missing key, and Url is then Nothing. GetLinkWorker builds one per
        ''' job, so each job sets the address as it starts.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("MelratoUrl")
        End Sub

        ''' <summary>
        ''' Every operation follows this pattern: the SOAP action is the service namespace followed
        ''' by the operation name, request and response are wrapped in elements of that namespace,
        ''' and arguments travel as literal XML named after the VB parameters. Invoke finds the
        ''' method by the name it is given, so that string has to stay equal to the VB method name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/AccountLogin", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AccountLogin(ByVal appID As String, ByVal orgID As Integer, ByVal userName As String, ByVal password As String, ByVal clientInfo As String, ByVal clientEncryptedPassword As String) As LoginResult
            ' Invoke returns an object array whose element 0 is the return value, cast here.
            ' AccountLogin differs from Login only by the leading appID.
            Return CType(Me.Invoke("AccountLogin", New Object() {appID, orgID, userName, password, clientInfo, clientEncryptedPassword})(0), LoginResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/Login", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Login(ByVal orgID As Integer, ByVal userName As String, ByVal password As String, ByVal clientInfo As String, ByVal clientEncryptedPassword As String) As LoginResult
            ' Takes no token, as do AccountLogin and GetClientAppInfo; every other operation here
            ' sends the session token as its first argument.
            Return CType(Me.Invoke("Login", New Object() {orgID, userName, password, clientInfo, clientEncryptedPassword})(0), LoginResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/Logout", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Logout(ByVal token As String) As LogoutResult
            ' Sends the token being ended; LogoutResult carries only ErrorMessage, so that is all
            ' a caller can check.
            Return CType(Me.Invoke("Logout", New Object() {token})(0), LogoutResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/GetUserParam", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetUserParam(ByVal token As String) As UserParamResult
            ' Sends only the token, so the settings returned belong to the account the token was
            ' issued for.
            Return CType(Me.Invoke("GetUserParam", New Object() {token})(0), UserParamResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/GetClientAppInfo", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetClientAppInfo(ByVal appName As String) As GetClientAppInfoResult
            ' appName is the only argument, so this call needs no token and can run before a
            ' login.
            Return CType(Me.Invoke("GetClientAppInfo", New Object() {appName})(0), GetClientAppInfoResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/ListUserVolumes", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ListUserVolumes(ByVal token As String) As ListUserVolumesResult
            ' Takes no paging arguments, unlike ListItems; all of the account's volumes come back
            ' as UserVolumes in one reply.
            Return CType(Me.Invoke("ListUserVolumes", New Object() {token})(0), ListUserVolumesResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/ListItems", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ListItems(ByVal token As String, ByVal path As String, ByVal pageSize As Integer, ByVal pageNum As Integer) As ListItemsResult
            ' pageSize and pageNum pick one page, and the reply's PageNum is the next index to ask
            ' for. A folder larger than one page therefore takes repeated calls until PageCount
            ' pages are read.
            Return CType(Me.Invoke("ListItems", New Object() {token, path, pageSize, pageNum})(0), ListItemsResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/CreateFolder", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CreateFolder(ByVal token As String, ByVal parentPath As String, ByVal folderName As String) As CreateFolderResult
            ' parentPath and folderName go as separate elements; the name is not joined to the
            ' path here. FolderCreated and ErrorMessage report the outcome.
            Return CType(Me.Invoke("CreateFolder", New Object() {token, parentPath, folderName})(0), CreateFolderResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/RenameItem", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function RenameItem(ByVal token As String, ByVal path As String, ByVal type As String, ByVal newName As String) As RenameItemResult
            ' path, type and newName are sent in this order under those element names.
            ' RenameItemResult.Renamed reports whether the rename took place.
            Return CType(Me.Invoke("RenameItem", New Object() {token, path, type, newName})(0), RenameItemResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/DeleteItems", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteItems(ByVal token As String, ByVal items As ItemToDelete()) As DeleteItemsResult
            ' All items of one delete go in one message as an array of ItemToDelete elements. The
            ' reply holds a single Deleted flag for the whole batch, not one per item.
            Return CType(Me.Invoke("DeleteItems", New Object() {token, items})(0), DeleteItemsResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/CopyItems", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyItems(ByVal token As String, ByVal items As ItemToCopy()) As CopyItemsResult
            ' As with DeleteItems, the whole selection goes as one array in a single message, with
            ' no destination.
            Return CType(Me.Invoke("CopyItems", New Object() {token, items})(0), CopyItemsResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/CutItems", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CutItems(ByVal token As String, ByVal items As ItemToCut()) As CutItemsResult
            ' Names no destination either; CutItemsResult carries only ErrorMessage.
            Return CType(Me.Invoke("CutItems", New Object() {token, items})(0), CutItemsResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/Paste", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Paste(ByVal token As String, ByVal destinationPath As String) As PasteResult
            ' Paste carries no item list and CopyItems and CutItems carry no destination, so a
            ' paste acts on what an earlier CopyItems or CutItems call sent with the same token.
            Return CType(Me.Invoke("Paste", New Object() {token, destinationPath})(0), PasteResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/UploadFile", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UploadFile(ByVal token As String, ByVal path As String, ByVal fileBytes As Byte()) As UploadFileResult
            ' The whole file goes as one byte array, which the XML serializer writes as base64
            ' text in a single request. The message is about a third larger than the file and is
            ' held in memory at once; AppendChunk sends a file in parts instead.
            Return CType(Me.Invoke("UploadFile", New Object() {token, path, fileBytes})(0), UploadFileResult)
        End Function

        ''' <summary>
        ''' Only the first length bytes of chunk belong to the file. The answer element is
        ''' AppendChunkResult; the program reads it as an UploadFileResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/AppendChunk", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AppendChunk(ByVal token As String, ByVal path As String, ByVal chunk As Byte(), ByVal offset As Long, ByVal length As Integer, ByVal isLastChunk As Boolean) As UploadFileResult
            ' With a 1,048,576-byte buffer, a 2,500,000-byte file takes three calls, at offsets 0,
            ' 1,048,576 and 2,097,152. The last has length 402,848 and isLastChunk True. offset is
            ' a Long, so positions past Integer.MaxValue fit.
            Return CType(Me.Invoke("AppendChunk", New Object() {token, path, chunk, offset, length, isLastChunk})(0), UploadFileResult)
        End Function

        ''' <summary>
        ''' As AppendChunk, with gzipChunk the gzip of the whole chunk buffer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/AppendChunkGZip", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function AppendChunkGZip(ByVal token As String, ByVal path As String, ByVal gzipChunk As Byte(), ByVal offset As Long, ByVal length As Integer, ByVal isLastChunk As Boolean) As UploadFileResult
            ' Takes the same offset, length and isLastChunk as AppendChunk, and only the payload
            ' differs. gzipChunk.Length therefore need not equal length.
            Return CType(Me.Invoke("AppendChunkGZip", New Object() {token, path, gzipChunk, offset, length, isLastChunk})(0), UploadFileResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/FileProperties", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FileProperties(ByVal token As String, ByVal path As String) As FilePropertiesResult
            ' path is the full path of one item; the reply comes back as a FilePropertiesResult.
            Return CType(Me.Invoke("FileProperties", New Object() {token, path})(0), FilePropertiesResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/DownloadFile", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DownloadFile(ByVal token As String, ByVal path As String) As DownloadFileResult
            ' Unlike UploadFile, no file data travels in this SOAP reply; the download is a second
            ' request outside SOAP.
            Return CType(Me.Invoke("DownloadFile", New Object() {token, path})(0), DownloadFileResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/ClientGetUploadPath", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ClientGetUploadPath(ByVal token As String) As ClientGetUploadPathResult
            ' GetLinkWorker calls this first and uploads into the returned UploadPath. An
            ' ErrorMessage or an empty path ends that job with an error message.
            Return CType(Me.Invoke("ClientGetUploadPath", New Object() {token})(0), ClientGetUploadPathResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/GetELinkDefaults", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetELinkDefaults(ByVal token As String) As GetELinkDefaultsResult
            ' Supplies the ShareDays, FlagViewOnly, FlagWatermark, WatermarkCenter,
            ' WatermarkBottom and EmailSubject values that GetLinkWorker passes on to
            ' SendItemsELink.
            Return CType(Me.Invoke("GetELinkDefaults", New Object() {token})(0), GetELinkDefaultsResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/SendItemsELink", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SendItemsELink(ByVal token As String, ByVal items As ItemDetails(), ByVal emailAddresses As String, ByVal linkType As String, ByVal shareDays As Integer, _
                                       ByVal flagLog As String, ByVal flagEmail As String, ByVal flagMediaView As String, ByVal flagAttachment As String, ByVal flagViewOnly As String, _
                                       ByVal downloadLimit As Integer, ByVal flagWatermark As String, ByVal watermarkCenter As String, ByVal watermarkBottom As String, _
                                       ByVal flagReadReceipt As String, ByVal emailSubject As String, ByVal emailBody As String, ByVal password As String) As SendElinkResult
            ' The flags are strings, not Booleans. GetLinkWorker, for example, passes
            ' "GENERALLINK" as emailAddresses, "L" as linkType, and "N" for flagLog, flagEmail,
            ' flagMediaView, flagAttachment and flagReadReceipt. It also passes 0 as
            ' downloadLimit, an empty emailBody and its share password last. Invoke pairs these 18
            ' values with parameters by position, so swapping two entries sends each under the
            ' other's element name.
            Return CType(Me.Invoke("SendItemsELink", New Object() {token, items, emailAddresses, linkType, shareDays, flagLog, flagEmail, flagMediaView, flagAttachment, flagViewOnly, _
                                                                  downloadLimit, flagWatermark, watermarkCenter, watermarkBottom, flagReadReceipt, emailSubject, emailBody, password})(0), SendElinkResult)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/FaxGetDefaults", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FaxGetDefaults(ByVal token As String) As FaxDefaultsResult
            ' Sends only the token; the reply's fields line up with FaxSend's parameters, so they
            ' can fill a fax before sending.
            Return CType(Me.Invoke("FaxGetDefaults", New Object() {token})(0), FaxDefaultsResult)
        End Function

        ''' <summary>
        ''' The parameters follow the fields of FaxDefaultsResult. filePaths holds one remote path,
        ''' or several joined with "*".
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://api.renvatia.com/FaxSend", RequestNamespace:="http://api.renvatia.com/", ResponseNamespace:="http://api.renvatia.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function FaxSend(ByVal token As String, ByVal filePaths As String, ByVal recipientFaxNumbers As String, ByVal recipientNames As String, _
                                ByVal recipientCompanyName As String, ByVal recipientEmailAddresses As String, ByVal recipientAlternateFaxNumber As String, ByVal recipientVoiceNumber As String, _
                                ByVal recipientCoverSheet As String, ByVal sendersName As String, ByVal sendersVoiceNumber As String, ByVal sendersFaxNumber As String, _
                                ByVal sendersEmailAddress As String, ByVal sendersCompanyName As String, ByVal faxSensitivityCode As String, ByVal faxReferenceNumber As String, _
                                ByVal saveSentFaxes As String, ByVal saveCoverPageAsDefault As String, ByVal saveRecipientAsDefault As String, ByVal saveSenderAsDefault As String, _
                                ByVal useACoverPage As String, ByVal coverPageSubject As String) As FaxSendResult
            ' All 22 arguments are strings, the save and cover-page switches included. As with
            ' SendItemsELink, this array has to keep the order of the signature, because values
            ' are matched to element names by position.
            Return CType(Me.Invoke("FaxSend", New Object() {token, filePaths, recipientFaxNumbers, recipientNames, recipientCompanyName, recipientEmailAddresses, _
                                                           recipientAlternateFaxNumber, recipientVoiceNumber, recipientCoverSheet, sendersName, sendersVoiceNumber, sendersFaxNumber, _
                                                           sendersEmailAddress, sendersCompanyName, faxSensitivityCode, faxReferenceNumber, saveSentFaxes, saveCoverPageAsDefault, _
                                                           saveRecipientAsDefault, saveSenderAsDefault, useACoverPage, coverPageSubject})(0), FaxSendResult)
        End Function
    End Class
End Namespace
