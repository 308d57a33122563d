''' <summary>Delegate used for the Checkstatechanged Event
''' raised when items are checked in the browser treeview
''' </summary>
Public Delegate Sub CheckStateChangedEventHandler( _
                          ByVal sender As Object, _
                          ByVal e As CheckStateChangedEventArgs)

''' <summary>Delegate specifying signature of GetLoginData Callback</summary>
Public Delegate Function GetLoginDataDelegate( _
    ByRef UserName As String, _
    ByRef Password As String, _
    ByRef StoreUserName As Boolean, _
    ByRef StorePassword As Boolean, _
    ByVal lastException As Exception) As System.Windows.Forms.DialogResult

''' <summary>Delegate used for the ProgressStarted Event</summary>
Public Delegate Sub ProgressStartedEventHandler( _
              ByVal sender As Object, _
              ByVal e As ProgressStartedEventArgs)
