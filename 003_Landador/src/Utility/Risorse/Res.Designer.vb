Option Strict On
Option Explicit On

Imports System

Namespace Utility.Risorse
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.Res", GetType(Res).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version="1.0" encoding="utf-8" ?&gt;
        '''&lt;ConstLocDS&gt;
        '''&lt;Constant name="PGPRINTDESIGN_MEMBERS_ADDED" d="Added"/&gt;
        '''&lt;Constant name="PGPRINTDESIGN_MEMBERS_REMOVED" d="Removed"/&gt;
        '''&lt;Constant name="PGPRINTDESIGN_PUBLISH_NO_PRINTS" d="No print selected."/&gt;
        '''&lt;Constant name="PRINTSTATE_APPROVED" d="Approved"/&gt;
        '''&lt;Constant name="DELIVERYSTATUS_CANCELED" d="Canceled"/&gt;
        '''&lt;Constant name="POINT_STATUS_APPROVED" d="Approved"/&gt;
        '''&lt;Constant name="ASSET_STATUS_APPROVED" d="Approved"/&gt;
        '''&lt;Constant name="POINT_STATUS_REFUSED" d="Rejected"/&gt;
        '''&lt;Constant name="ASSET_STATUS_REFUSED" d="Rejected"/&gt;
        '''&lt;Constant name="PRINTSTATE_REFUSED" d="Rejected"/&gt;
        '''&lt;/ConstLocDS&gt;  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend Shared ReadOnly Property Constant() As String
            Get
                Return ResourceManager.GetString("Constant", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ConstLocDS&gt;
        '''  &lt;Constant name=&quot;PGPRINTDESIGN_MEMBERS_ADDED&quot; s=&quot;Member Name&quot; d=&quot;{0} has been inserted&quot;/&gt;
        '''  &lt;Constant name=&quot;PGPRINTDESIGN_MEMBERS_REMOVED&quot; s=&quot;Member Name&quot; d=&quot;{0} has been removed&quot;/&gt;
        '''  &lt;Constant name=&quot;PGPRINTDESIGN_PRINTBOOK_ADDED&quot; s=&quot;Printbook Folder Name&quot; d=&quot;Printbook Folder {0} added&quot;/&gt;
        '''  &lt;Constant name=&quot;PGPRINTDESIGN_PUBLISH_NO_PRINTS&quot; s=&quot;Display when no prints selected for publish&quot; d=&quot;No prin [rest of string was truncated]&quot;;.
        '''</summary>
        Friend Shared ReadOnly Property ConstantLoc() As String
            Get
                Return ResourceManager.GetString("ConstantLoc", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
