Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class LanguageStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Elledex.Crm.LanguageStrings", GetType(LanguageStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property crmerrrormsg1() As String
            Get
                Return ResourceManager.GetString("crmerrrormsg1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property crmerrrormsg2() As String
            Get
                Return ResourceManager.GetString("crmerrrormsg2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property enterLogin() As String
            Get
                Return ResourceManager.GetString("enterLogin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property serverUnavaliable() As String
            Get
                Return ResourceManager.GetString("serverUnavaliable", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property wrongServerPath() As String
            Get
                Return ResourceManager.GetString("wrongServerPath", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
