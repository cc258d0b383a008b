Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("eZ_Account_Import.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Animated_Clock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Animated_Clock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You have four (4) demo uses left. Please enter one of the demo keys below:
        '''</summary>
        Friend ReadOnly Property EnteringDemo() As String
            Get
                Return ResourceManager.GetString("EnteringDemo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Unable to continue - please enter all required fields..
        '''</summary>
        Friend ReadOnly Property ErrorMissingRequiredData() As String
            Get
                Return ResourceManager.GetString("ErrorMissingRequiredData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred while saving the registration file. The application will be closed..
        '''</summary>
        Friend ReadOnly Property ErrorRegFileSave() As String
            Get
                Return ResourceManager.GetString("ErrorRegFileSave", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred while trying to register the application. The application will be closed..
        '''</summary>
        Friend ReadOnly Property ErrorRegisteringApp() As String
            Get
                Return ResourceManager.GetString("ErrorRegisteringApp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred while sending the registration to the web service..
        '''</summary>
        Friend ReadOnly Property ErrorSendRegtoWS() As String
            Get
                Return ResourceManager.GetString("ErrorSendRegtoWS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to An error occurred. The application will be closed..
        '''</summary>
        Friend ReadOnly Property ErrorUnexpected() As String
            Get
                Return ResourceManager.GetString("ErrorUnexpected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error validating the software key with the Financial Institution web site.\nClick the Enter a Software Key link to enter this registration key manually via the web site..
        '''</summary>
        Friend ReadOnly Property ErrorValidatingKey() As String
            Get
                Return ResourceManager.GetString("ErrorValidatingKey", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Your Financial Institution has accepted your Software Key for this machine and will now work with this machine..
        '''</summary>
        Friend ReadOnly Property FIKeyAccepted() As String
            Get
                Return ResourceManager.GetString("FIKeyAccepted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Your Financial Institution has accepted your registration information and provided a Software Key for you. The Software Key has been automatically entered below..
        '''</summary>
        Friend ReadOnly Property FIRegAccepted() As String
            Get
                Return ResourceManager.GetString("FIRegAccepted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Software Key validated by the 3rd Party Web Server:.
        '''</summary>
        Friend ReadOnly Property FISoftwareKeyLbl() As String
            Get
                Return ResourceManager.GetString("FISoftwareKeyLbl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid data entered..
        '''</summary>
        Friend ReadOnly Property InvalidDataInput() As String
            Get
                Return ResourceManager.GetString("InvalidDataInput", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The provided key cannot be validated against the Financial Institution web site for operation on this machine.\nPlease provide a key validated for this machine or contact the Financial Intitution for assitance.
        '''</summary>
        Friend ReadOnly Property InvalidMachine4Key() As String
            Get
                Return ResourceManager.GetString("InvalidMachine4Key", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The Software Key you entered was accepted and the processing will now start..
        '''</summary>
        Friend ReadOnly Property KeyAccepted() As String
            Get
                Return ResourceManager.GetString("KeyAccepted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The provided key has already been used on another machine. Please contact the Financial Institution for validation..
        '''</summary>
        Friend ReadOnly Property KeyUsed() As String
            Get
                Return ResourceManager.GetString("KeyUsed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to You have reached the maximum number of demo uses..
        '''</summary>
        Friend ReadOnly Property NoDemoUsesLeft() As String
            Get
                Return ResourceManager.GetString("NoDemoUsesLeft", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error connecting to the QuickBooks application..
        '''</summary>
        Friend ReadOnly Property QBConnectionFailed() As String
            Get
                Return ResourceManager.GetString("QBConnectionFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Your company has accepted your registration information and will process it and return a Software Key for you..
        '''</summary>
        Friend ReadOnly Property RegAccepted() As String
            Get
                Return ResourceManager.GetString("RegAccepted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The registration information will now be sent to your company for processing and returning a Software Key..
        '''</summary>
        Friend ReadOnly Property SendingRegInfo() As String
            Get
                Return ResourceManager.GetString("SendingRegInfo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to 3rd Party Supplied Software Key:.
        '''</summary>
        Friend ReadOnly Property SoftwareKeyLbl() As String
            Get
                Return ResourceManager.GetString("SoftwareKeyLbl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to If an account is matchedThis does not update the account. If an exact account match is not made the system will match on the closest account and display it as the account to be used for that entry. The account for that transaction can be overiden by selecting the account to be used in the pull down on the grid. This option allows the user to limit availible accounts that can be selected on the fly. This selection will not modify the original account to posting mapping..
        '''</summary>
        Friend ReadOnly Property WarnForMatched() As String
            Get
                Return ResourceManager.GetString("WarnForMatched", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to the system will first attempt to match the account number and then if no match will try to match the description. If no match or description is matched a default of an Expense account will be made. The can be modified to reflect a custom expense account name or the account can be changed on the fly by selecting from the pull down account list.
        '''</summary>
        Friend ReadOnly Property WarnForNoAccount() As String
            Get
                Return ResourceManager.GetString("WarnForNoAccount", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
