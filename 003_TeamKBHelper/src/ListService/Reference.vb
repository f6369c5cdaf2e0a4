' Packages the outcome of asynchronous operations for completion handlers. Each class derives from
' AsyncCompletedEventArgs and receives the result array, any exception, a cancellation flag and
' the caller's state in one constructor call. The base keeps the last three and the class keeps
' the array. A handler can check Error and Cancelled first, or read Result directly; Result
' rethrows a stored failure before touching the array. Most Result properties cast element 0 to
' XmlNode, a few to String or Boolean. With Option Strict Off, those casts use Visual Basic's
' runtime conversion rules rather than failing at compile time.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ListService
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over this class's members instead of stopping in
    ''' them. DesignerCategory("code") makes Visual Studio open the file in the code editor rather
    ''' than a visual designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array reference exactly as the constructor received it; the array is not
        ''' copied, so later writes to it by its owner are seen here. Only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build one. A handler gets an instance and does
        ''' not create it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores exception, cancelled and userState, which back Error,
            ' Cancelled and UserState and decide whether Result may be read.
            MyBase.New(exception, cancelled, userState)
            ' Assigned after the base call; nothing reads it until Result is requested, so the
            ' order between the two steps does not matter to callers.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws before any array access when the operation failed or was cancelled. With
                ' exception set, a TargetInvocationException whose InnerException is that
                ' exception is thrown; with only cancelled True, an InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' For results = {someXmlElement}, the cast succeeds because XmlElement derives
                ' from XmlNode, and the element is returned. A null array gives
                ' NullReferenceException, an empty one IndexOutOfRangeException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListAndViewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only the first slot of this array matters to Result; any further elements are kept but
        ''' never exposed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Completion data arrives in one call. The class has no setters, so the values fixed here
        ''' stay for the object's life.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passing a non-null exception here makes every later Result read throw, whatever the
            ' array holds.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Checks the stored error and cancel flag before the cast, so a handler never gets
                ' a half-filled or default node from a failed call.
                Me.RaiseExceptionIfNecessary
                ' When results(0) is Nothing, CType yields Nothing and the handler receives
                ' Nothing rather than an exception. A non-XmlNode object, such as a String, throws
                ' InvalidCastException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Shares the caller's array. Replacing results(0) after construction changes what Result
        ''' returns.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Parameters mirror the base class's three values plus the result array, in the order the
        ''' base expects after the array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' userState travels unchanged to UserState, letting a handler match this completion to
            ' the call that started it.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Error takes priority over cancellation: if both are set, the exception path runs
                ' and the wrapped error surfaces.
                Me.RaiseExceptionIfNecessary
                ' Returns the same node object stored in the array, not a clone, so edits made by
                ' one handler are seen by any other that reads Result.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddListFromFeatureCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Kept private; handlers reach its first element only through Result and never see the
        ''' whole array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' No validation is done on results, so a null or empty array is accepted here and only
        ''' fails later when Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Cancelled = True with exception Nothing still blocks Result:
            ' RaiseExceptionIfNecessary throws InvalidOperationException for that case.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Reading Error or Cancelled never throws; reading Result is the only path that
                ' raises the stored failure.
                Me.RaiseExceptionIfNecessary
                ' Cast without a type check. Any object that is not an XmlNode and not Nothing
                ' raises InvalidCastException at read time rather than at construction.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' One array per completion; nothing here resizes or clears it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same shape as the other constructors in this namespace, so code building these args can
        ''' treat them alike apart from the type name.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Base state is set before the field so the object is fully built by the time it
            ' reaches a handler.
            MyBase.New(exception, cancelled, userState)
            ' The array reference is taken as is; a Nothing here is stored without complaint.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Accessing Result in a handler for a failed call throws. Check Error first when
                ' the failure should be handled without a Try block.
                Me.RaiseExceptionIfNecessary
                ' A node result such as an XmlDocument also passes, because XmlDocument derives
                ' from XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListCollectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Stores results for a single later read through Result; the class keeps no other data of
        ''' its own.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend visibility keeps construction inside this assembly while the type and its Result
        ''' stay public.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' exception Nothing and cancelled False is the only combination under which Result
            ' returns a value.
            MyBase.New(exception, cancelled, userState)
            ' Element 0 of this array becomes Result; later elements are ignored.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Called on each read, not once, so every access of Result rechecks the same
                ' stored state and throws again if it failed.
                Me.RaiseExceptionIfNecessary
                ' Example: results = {Nothing}, exception Nothing, cancelled False gives Result =
                ' Nothing with no exception.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The element type is Object, so the value in slot 0 is only checked against XmlNode when
        ''' Result casts it.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The four values are fixed at creation; no member changes them afterwards.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the exception object itself, so Error returns the same instance
            ' that was passed.
            MyBase.New(exception, cancelled, userState)
            ' Array retained by reference; the caller must not reuse it for another completion
            ' while this object is in use.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A cancelled call with no error throws InvalidOperationException here, not the
                ' TargetInvocationException used for errors.
                Me.RaiseExceptionIfNecessary
                ' Returns the node as XmlNode; callers wanting a more specific node type must cast
                ' again themselves.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListItemChangesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only read through Result, and only at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Accepts any array length; Result needs at least one element or it throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The state object passed here is returned unchanged by UserState, including Nothing.
            MyBase.New(exception, cancelled, userState)
            ' No copy is made, so this object and the caller share the same array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The exception raised wraps the stored one; the original is found in
                ' InnerException.
                Me.RaiseExceptionIfNecessary
                ' With results = {aNode, "extra"} only aNode is returned; the second element is
                ' never exposed.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListItemChangesWithKnowledgeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw outcome array, read at index 0 only.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Used where this completion is produced; callers outside the assembly see only the built
        ''' object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' An exception passed here makes Result throw on every access from then on.
            MyBase.New(exception, cancelled, userState)
            ' Stored last; the base values are already in place.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Prevents returning a stale or default value after an error: the stored failure
                ' always wins over whatever the array holds.
                Me.RaiseExceptionIfNecessary
                ' An object of another type in slot 0 fails here with InvalidCastException, not at
                ' construction.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListItemChangesSinceTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the outcome; results(0) is expected to be an XmlNode or Nothing for Result to
        ''' succeed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same signature as the sibling classes, so creation code differs only in the type it
        ''' instantiates.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Cancelled passed as True is returned by the Cancelled property and makes Result
            ' throw.
            MyBase.New(exception, cancelled, userState)
            ' The reference is kept; the array's contents are not checked.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Both error and cancel checks run before indexing, so a failed call with an empty
                ' array still throws the failure, not IndexOutOfRangeException.
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing when the first element is Nothing; handlers should allow for a
                ' null node.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateListItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Private result store; index 0 is the only slot used.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Builds the args in one step; there are no setters afterwards.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Base class stores the three completion values that decide whether Result may be
            ' read.
            MyBase.New(exception, cancelled, userState)
            ' Shares the passed array rather than copying it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' With exception = someError, reading Result throws TargetInvocationException
                ' whose InnerException is someError.
                Me.RaiseExceptionIfNecessary
                ' A successful read returns the stored node object itself.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateListItemsWithKnowledgeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Array of completion values; Result reads the first only.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' No argument checks: a Nothing array is accepted here and fails only when Result indexes
        ''' it.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Stores error, cancellation and caller state before the result array is kept.
            MyBase.New(exception, cancelled, userState)
            ' Later changes to the caller's array remain visible through this field.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws on every read after a failure; handlers can avoid that by testing Error
                ' and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' Casts the first element; anything not an XmlNode and not Nothing throws
                ' InvalidCastException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddDiscussionBoardItemCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result store; only element 0 is exposed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, so handlers receive instances and do not make them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception given here is exposed unchanged through Error.
            MyBase.New(exception, cancelled, userState)
            ' Reference assignment; an empty array is stored and fails on read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Order matters: the failure check comes before indexing, so the stored error is
                ' reported instead of an index or cast error.
                Me.RaiseExceptionIfNecessary
                ' For results = {anXmlDocument}, the document is returned typed as XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddWikiPageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the outcome values; index 0 becomes Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Matches the other constructors here; the only difference between these classes is what
        ''' Result returns.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' userState is handed to the base unchanged and read back through UserState.
            MyBase.New(exception, cancelled, userState)
            ' The same array object the caller passed, not a copy.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A cancelled or failed completion throws here before the array is looked at.
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 0 comes back as Nothing, with no exception.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetVersionCollectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Outcome array; only the first element is returned.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Values are fixed at construction and cannot change afterwards.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' With cancelled True and exception Nothing, Result later throws
            ' InvalidOperationException.
            MyBase.New(exception, cancelled, userState)
            ' Stores the caller's array by reference.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Rechecked on each access, so repeated reads of a failed result keep throwing.
                Me.RaiseExceptionIfNecessary
                ' Direct cast to XmlNode; subclasses of XmlNode such as XmlElement pass unchanged.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddAttachmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds a value that Result converts to String.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same four inputs as the XmlNode variants; only the conversion in Result differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The error passed here, if any, makes Result throw before the string conversion runs.
            MyBase.New(exception, cancelled, userState)
            ' Reference kept; the array's contents are not validated.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows a stored failure first, so a failed call never yields an empty or
                ' Nothing string as if it had succeeded.
                Me.RaiseExceptionIfNecessary
                ' Visual Basic conversion, not a plain cast: a String is returned as is, Nothing
                ' gives Nothing, and a boxed Integer 5 becomes "5".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAttachmentCollectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Outcome array, read at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built inside the assembly and handed to a handler.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Base keeps error, cancel flag and state for Result's check.
            MyBase.New(exception, cancelled, userState)
            ' Array shared with the caller.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Error and cancellation both surface here as exceptions rather than as a Nothing
                ' result.
                Me.RaiseExceptionIfNecessary
                ' Returns the stored node; Nothing stays Nothing.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckOutFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds the value converted to Boolean by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Identical inputs to the other classes; Result converts to Boolean instead of casting to
        ''' a node.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' A non-null exception here means Result throws instead of returning False.
            MyBase.New(exception, cancelled, userState)
            ' Reference stored unchanged.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' The check runs first, so False from Result means slot 0 held a false or empty
                ' value, not that the call failed.
                Me.RaiseExceptionIfNecessary
                ' Visual Basic conversion rules: a boxed True gives True, Nothing gives False, and
                ' the string "False" gives False; a string that is not a Boolean throws
                ' InvalidCastException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UndoCheckOutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result converts element 0 of this array to Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same four parameters as every constructor in this namespace.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Cancelled True stored here makes Result throw rather than return a Boolean.
            MyBase.New(exception, cancelled, userState)
            ' Array kept by reference.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws for an error or cancellation; only a completed call reaches the
                ' conversion.
                Me.RaiseExceptionIfNecessary
                ' results = {True} returns True; results = {Nothing} returns False, so a Nothing
                ' value cannot be told apart from False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckInFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the value Result converts to Boolean.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Inputs are stored once; nothing updates them later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Base values fix whether Result throws or converts.
            MyBase.New(exception, cancelled, userState)
            ' The passed array is kept, not copied.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' A stored exception surfaces wrapped in TargetInvocationException before any
                ' conversion.
                Me.RaiseExceptionIfNecessary
                ' Uses the same Boolean conversion rules as the sibling classes: Nothing gives
                ' False and "True" gives True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListContentTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result reads slot 0 of this array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor taking the result array and the three base values.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Base stores error, cancellation and state.
            MyBase.New(exception, cancelled, userState)
            ' Stores the reference to the array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Reading Result after a failure throws; Error can be read safely first.
                Me.RaiseExceptionIfNecessary
                ' Cast to XmlNode; an object of another type throws InvalidCastException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListContentTypesAndPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 holds the returned node.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same construction shape as the sibling classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' userState is kept for UserState unchanged.
            MyBase.New(exception, cancelled, userState)
            ' The caller's array itself is stored.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Checks the failure state each time before returning.
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing for a Nothing slot and the node object otherwise.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetListContentTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 carries the outcome node.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Called where the completion is raised; inputs cannot change afterwards.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' An exception given here takes priority over the cancel flag when Result is read.
            MyBase.New(exception, cancelled, userState)
            ' Array reference stored.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws for a failed or cancelled call, so the cast below only runs on success.
                Me.RaiseExceptionIfNecessary
                ' Index 0 of an empty array throws IndexOutOfRangeException here.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateContentTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 is converted to String by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same four parameters as the others; Result returns a String here.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error and cancellation state go to the base before the array is kept.
            MyBase.New(exception, cancelled, userState)
            ' Stored by reference.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' A failed call throws here instead of returning a string.
                Me.RaiseExceptionIfNecessary
                ' Visual Basic conversion: a String passes through, Nothing stays Nothing, and a
                ' boxed number becomes its text, such as 12 becoming "12".
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateContentTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Array whose first element is the returned node.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' One-step construction with no later setters.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Stores the three completion values in the base class.
            MyBase.New(exception, cancelled, userState)
            ' Array kept as passed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Runs the error and cancel check before reading the array.
                Me.RaiseExceptionIfNecessary
                ' Any XmlNode subtype is returned typed as XmlNode.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteContentTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds the node returned by Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend: instances come from this assembly only.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' cancelled True here makes Result throw InvalidOperationException when no exception
            ' was given.
            MyBase.New(exception, cancelled, userState)
            ' The reference is stored, not a copy.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Each read rechecks, so handlers that read Result twice see the same exception
                ' twice.
                Me.RaiseExceptionIfNecessary
                ' A non-XmlNode value throws InvalidCastException; Nothing passes.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateContentTypeXmlDocumentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result's source array, read at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same signature as the sibling constructors.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception object is exposed unchanged via Error.
            MyBase.New(exception, cancelled, userState)
            ' Stored by reference.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A stored failure is raised before indexing, so an empty array from a failed call
                ' reports the failure.
                Me.RaiseExceptionIfNecessary
                ' The node is returned as stored.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateContentTypesXmlDocumentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' First element is the outcome node.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Inputs are fixed here for the life of the object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Base values control whether Result returns or throws.
            MyBase.New(exception, cancelled, userState)
            ' Shares the caller's array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws for error or cancel before the cast.
                Me.RaiseExceptionIfNecessary
                ' results = {Nothing} returns Nothing without throwing.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteContentTypeXmlDocumentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The node to return is kept at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Same four inputs as the other classes.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' An error passed here makes every read of Result throw.
            MyBase.New(exception, cancelled, userState)
            ' Array reference assigned after the base call.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' The check comes first, so a stored error always wins over the array contents.
                Me.RaiseExceptionIfNecessary
                ' Cast to XmlNode of the first element.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ApplyContentTypeToListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result reads only element 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor; handlers receive the built object.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Stores exception, cancel flag and state in the base.
            MyBase.New(exception, cancelled, userState)
            ' Kept by reference with no checks on contents.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' A failed or cancelled call throws here, before any cast.
                Me.RaiseExceptionIfNecessary
                ' Returns the stored node; a null array gives NullReferenceException and a wrong
                ' type gives InvalidCastException.
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class
    
End Namespace
