Namespace Risorse
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class Icons
        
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
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.Icons", GetType(Icons).Assembly)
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
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property ArrowDownShortBlue() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowDownShortBlue", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property ArrowLeftShortBlue() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowLeftShortBlue", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property ArrowRightShortBlue() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRightShortBlue", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property ArrowUpShortBlue() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowUpShortBlue", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Back_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Back_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Back_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Back_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Binocolo_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Binocolo_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechi_Gialli() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechi_Gialli", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechi_Verdi() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechi_Verdi", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechio_Blu() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechio_Blu", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechio_Giallo() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechio_Giallo", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechio_GialloRosso() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechio_GialloRosso", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechio_Rosso() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechio_Rosso", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechio_Verde() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechio_Verde", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cechio_VerdeRosso() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cechio_VerdeRosso", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Chart_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Chart_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Clipboard_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Clipboard_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Close_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Close_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Closed_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Closed_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Column_Insert_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Column_Insert_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Command_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Command_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Connect_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Connect_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Connect_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Connect_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Copy_05() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Copy_05", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Cut_04() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Cut_04", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Database_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Database_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Delete_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Delete_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Device_09() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Device_09", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Download_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Download_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Download_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Download_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Download_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Download_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Download_04() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Download_04", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Excel_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Excel_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Exit_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Exit_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property First_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("First_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Forward_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Forward_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Forward_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Forward_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Grid_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Grid_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Help_06() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Help_06", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Help_07() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Help_07", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Info_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Info_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Info_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Info_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Inglese() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Inglese", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Inifile_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Inifile_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Insert_Picture_04() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Insert_Picture_04", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Italiano() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Italiano", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Key_13() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Key_13", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Label_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Label_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Last_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Last_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Landador_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Landador_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Landador_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Landador_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Memory_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Memory_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Merge_Cells_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Merge_Cells_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Minimize() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Minimize", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property ModbusSlave() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ModbusSlave", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Network_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Network_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property New_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("New_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property New_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("New_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Next_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Next_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Next_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Next_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property OPC() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("OPC", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property OPC_DA() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("OPC_DA", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property OPC_UA() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("OPC_UA", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Open_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Open_04() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Open_04", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Options_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Options_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Options_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Options_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property PasswordHide() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PasswordHide", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property PasswordShow() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PasswordShow", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Paste_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Pin() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Pin", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property PLC() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PLC", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Prev_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Prev_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Prev_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Prev_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Property_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Property_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Blu() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Blu", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Blu2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Blu2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Giallo() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Giallo", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Giallo2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Giallo2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Giallo2bis() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Giallo2bis", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Rosso() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Rosso", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Rosso2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Rosso2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Verde() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Verde", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Verde2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Verde2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Quadrato_Verde2bis() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Quadrato_Verde2bis", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Redo_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Redo_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Refresh_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Save_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Save_06() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_06", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Save_09() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_09", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Save_10() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_10", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Scale_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Scale_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Search_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Search_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Settings_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Settings_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Settings_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Settings_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Sort() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Sort", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property SychronizeList_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("SychronizeList_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Table_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Table_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Tedesco() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Tedesco", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Text_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Text_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Textbox_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Textbox_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property TopMost() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TopMost", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Undo_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Undo_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Up_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Up_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property User_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("User_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Users_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Users_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Warning_01() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning_01", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Warning_02() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning_02", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una risorsa localizzata di tipo System.Drawing.Icon simile a (Icona).
        '''</summary>
        Public Shared ReadOnly Property Warning_03() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning_03", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Class
End Namespace
