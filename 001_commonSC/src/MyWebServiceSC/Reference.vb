Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MyWebServiceSC
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ConnexionSCSoap", [Namespace]:="http://scaffcad.welverio.com/")>  _
    Public Class ConnexionSC
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for GetDataSetAsync. It is created on the first asynchronous call
        ''' and reused afterwards, so every completion goes through OnGetDataSetOperationCompleted.
        ''' </summary>
        Private GetDataSetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for UpdateSQLAsync. It is created lazily and reused for every later
        ''' call.
        ''' </summary>
        Private UpdateSQLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for HelloWorldAsync. It is created lazily and reused for every later
        ''' call.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Tracks whether UseDefaultCredentials was chosen by a caller rather than switched on
        ''' automatically for a localhost endpoint. The Url setter may clear default credentials
        ''' only while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' Runs before Url is assigned, so the base Url is still unset when the shadowed setter
            ' below examines it.
            MyBase.New
            ' Goes through the shadowed setter. No URL is set yet at this point, so no credential
            ' change happens here. The setting must be an absolute URI, because
            ' IsLocalFileSystemWebService parses it.
            Me.Url = Global.commonSC.My.MySettings.Default.commonSC_com_welverio_scaffcad2_ConnexionSC
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' For a localhost endpoint on port 1024 or above, default credentials are switched
                ' on automatically.
                Me.UseDefaultCredentials = true
                ' Must come after the previous line. The shadowed UseDefaultCredentials setter
                ' just marked the choice as explicit, so the flag is reset to record it as
                ' automatic.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the credential setting counts as explicit, so later Url
                ' changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving from a local endpoint to a remote one can undo an
        ''' automatic credential choice.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are dropped only when all three conditions hold: the current
                ' URL is local, the credentials were set automatically, and the new URL is not
                ' local. For example, localhost port 8080 to a remote host clears them, while
                ' localhost port 8080 to localhost port 9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly. Going through the shadowed setter would
                    ' mark the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, even of the current value, marks the choice as
        ''' explicit. After that, the Url setter never changes it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetDataSetCompleted As GetDataSetCompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateSQLCompleted As UpdateSQLCompletedEventHandler
        
        '''<remarks/>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://scaffcad.welverio.com/GetDataSet", RequestNamespace:="http://scaffcad.welverio.com/", ResponseNamespace:="http://scaffcad.welverio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataSet(ByVal iRequete As String, ByVal iNom_base As String) As System.Data.DataSet
            ' Blocks until the SOAP response arrives, sending the query text and database name. A
            ' server fault surfaces as an exception from Invoke. Element 0 of the returned array
            ' is the deserialized DataSet.
            Dim results() As Object = Me.Invoke("GetDataSet", New Object() {iRequete, iNom_base})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDataSetAsync(ByVal iRequete As String, ByVal iNom_base As String)
            ' Same call with no user state.
            Me.GetDataSetAsync(iRequete, iNom_base, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDataSetAsync(ByVal iRequete As String, ByVal iNom_base As String, ByVal userState As Object)
            ' The delegate is built once and shared by all later GetDataSet asynchronous calls.
            If (Me.GetDataSetOperationCompleted Is Nothing) Then
                Me.GetDataSetOperationCompleted = AddressOf Me.OnGetDataSetOperationCompleted
            End If
            ' Returns at once. When the call ends, the cached callback receives the results
            ' together with userState, which also identifies the call for CancelAsync.
            Me.InvokeAsync("GetDataSet", New Object() {iRequete, iNom_base}, Me.GetDataSetOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the untyped completion argument into GetDataSetCompletedEventArgs. The error,
        ''' cancelled flag and user state are carried over unchanged.
        ''' </summary>
        Private Sub OnGetDataSetOperationCompleted(ByVal arg As Object)
            ' GetDataSetCompletedEvent is the backing field Visual Basic creates for the event. It
            ' is Nothing when no handler is attached, and then the completion is silently dropped.
            If (Not (Me.GetDataSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDataSetCompleted(Me, New GetDataSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://scaffcad.welverio.com/UpdateSQL", RequestNamespace:="http://scaffcad.welverio.com/", ResponseNamespace:="http://scaffcad.welverio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateSQL(ByVal iRequete As String, ByVal iData_Set As System.Data.DataSet, ByVal iNom_base As String) As Boolean
            ' Sends the query, the DataSet and the database name. The method returns the Boolean
            ' from element 0 of the response.
            Dim results() As Object = Me.Invoke("UpdateSQL", New Object() {iRequete, iData_Set, iNom_base})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateSQLAsync(ByVal iRequete As String, ByVal iData_Set As System.Data.DataSet, ByVal iNom_base As String)
            ' Same call with no user state.
            Me.UpdateSQLAsync(iRequete, iData_Set, iNom_base, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateSQLAsync(ByVal iRequete As String, ByVal iData_Set As System.Data.DataSet, ByVal iNom_base As String, ByVal userState As Object)
            ' Built once and shared by all UpdateSQL asynchronous calls.
            If (Me.UpdateSQLOperationCompleted Is Nothing) Then
                Me.UpdateSQLOperationCompleted = AddressOf Me.OnUpdateSQLOperationCompleted
            End If
            ' Returns at once; the outcome arrives through OnUpdateSQLOperationCompleted.
            Me.InvokeAsync("UpdateSQL", New Object() {iRequete, iData_Set, iNom_base}, Me.UpdateSQLOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateSQLOperationCompleted(ByVal arg As Object)
            ' Skips the event when nobody subscribed to UpdateSQLCompleted.
            If (Not (Me.UpdateSQLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateSQLCompleted(Me, New UpdateSQLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://scaffcad.welverio.com/HelloWorld", RequestNamespace:="http://scaffcad.welverio.com/", ResponseNamespace:="http://scaffcad.welverio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Sends a zero-length argument array, since New Object(-1) {} has no elements and this
            ' operation takes no parameters. Element 0 of the reply is the string.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync()
            ' Same call with no user state.
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' Built once and shared by all HelloWorld asynchronous calls.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Returns at once; the reply arrives through OnHelloWorldOperationCompleted.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' Skips the event when nobody subscribed to HelloWorldCompleted.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call started with the same userState. Its
            ' completion args then report Cancelled, and reading Result throws.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local when its host is "localhost", ignoring case, and its port is at
        ''' least 1024. For example, localhost on port 80 gives False, and localhost on port 8080
        ''' gives True.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or empty counts as not local, which covers the constructor's first
            ' assignment while no URL exists yet.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Only the host name is compared, so loopback written as an IP literal does not count
            ' as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDataSetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values; element 0 holds the DataSet.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so instances come only from the client class in this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Throws InvalidOperationException if the call was cancelled, or a
                ' TargetInvocationException wrapping the call's error. It runs first because
                ' results may hold no value in those cases.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateSQLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values; element 0 holds the Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so instances come only from the client class in this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on cancellation or error before reading element 0, so a failed call never
                ' yields a default False.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values; element 0 holds the string.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so instances come only from the client class in this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on cancellation or error before element 0 is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020")>  _
    Public Delegate Sub GetDataSetCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataSetCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020")>  _
    Public Delegate Sub UpdateSQLCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateSQLCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17020")>  _
    Public Delegate Sub HelloWorldCompletedEventHandler(ByVal sender As Object, ByVal e As HelloWorldCompletedEventArgs)
    
End Namespace
