' Gives the rest of the program named, read-only access to strings kept in the assembly's embedded
' resources, such as labels for views, sizes, date groups and folder actions. Every string
' property goes through the shared ResourceManager property. On first use it builds one
' ResourceManager under a lock taken on InternalSyncObject, then hands that same instance to every
' later caller. Each lookup passes the shared _resourceCulture, so setting Culture once changes
' the language of every string read afterwards. Left as Nothing, lookups use the calling thread's
' CurrentUICulture, and no setup call is needed because the first property read creates the shared
' state itself.
Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("DMKSoftware.CodeGenerators.Tools.StronglyTypedResourceBuilderEx", "2.7.0.0")> _
    Friend Class ExpStrings

        ''' <summary>
        ''' Cached manager. It stays Nothing until ResourceManager is first read, and nothing in
        ''' this class resets it afterwards.
        ''' </summary>
        Shared _resourceManager As Global.System.Resources.ResourceManager
        ''' <summary>
        ''' Lock object, created lazily by InternalSyncObject. It is used only to serialise the
        ''' one-time creation of _resourceManager.
        ''' </summary>
        Shared _internalSyncObject As Object
        ''' <summary>
        ''' Culture handed to every GetString call. It is Nothing by default, in which case
        ''' ResourceManager falls back to the thread's CurrentUICulture.
        ''' </summary>
        Shared _resourceCulture As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' All state and members are Shared, so an instance holds nothing; the constructor only
        ''' chains to Object.
        ''' </summary>
        Friend Sub New()
            MyBase.New()
        End Sub

        Friend Shared ReadOnly Property InternalSyncObject() As Object
            Get
                ' Unlocked check, so once the object exists a read allocates nothing.
                If Object.ReferenceEquals(_internalSyncObject, Nothing) Then
                    ' CompareExchange stores the new object only if the field is still Nothing.
                    ' When two threads race here, one object wins, the other is dropped, and both
                    ' callers see the winner. This matters because Monitor.Enter and Monitor.Exit
                    ' must be given the very same object.
                    Global.System.Threading.Interlocked.CompareExchange(_internalSyncObject, New Object(), Nothing)
                End If
                ' Reads the field again instead of returning the locally created object, so a
                ' thread that lost the race still returns the instance that actually landed in the
                ' field.
                Return _internalSyncObject
            End Get
        End Property

        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' First check, outside the lock: once the manager exists, every later read returns
                ' it without locking.
                If Object.ReferenceEquals(_resourceManager, Nothing) Then
                    ' The lock is taken through the InternalSyncObject property rather than the
                    ' field, which guarantees the lock object exists before Enter is called.
                    Global.System.Threading.Monitor.Enter(Global.Landador.My.Resources.ExpStrings.InternalSyncObject)
                    ' Enter is outside the Try, so if Enter itself fails, Exit is not called on a
                    ' lock this thread never took.
                    Try
                        ' Second check, inside the lock. A thread that waited on Enter while
                        ' another thread built the manager finds the field set and skips creating
                        ' a second manager.
                        If Object.ReferenceEquals(_resourceManager, Nothing) Then
                            ' The value returned by ca.yx is passed as the base name, and this
                            ' class's own assembly as the place to search for the resource set.
                            ' The constructor loads nothing yet, so a base name that matches no
                            ' embedded resource only surfaces as a
                            ' MissingManifestResourceException on the first GetString.
                            Global.System.Threading.Interlocked.Exchange(_resourceManager, New Global.System.Resources.ResourceManager(ca.yx(-447697413), GetType(ExpStrings).Assembly))
                        End If
                    Finally
                        ' Sits in Finally so the lock is released even if construction throws. In
                        ' that case the field stays Nothing, and the next read tries again.
                        Global.System.Threading.Monitor.Exit(Global.Landador.My.Resources.ExpStrings.InternalSyncObject)
                    End Try
                End If
                ' From the first successful creation onward, every caller receives this one shared
                ' instance.
                Return _resourceManager
            End Get
        End Property

        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Returns Nothing until some caller assigns a culture.
                Return _resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                ' The value is shared by all threads, not kept per thread, and is applied on the
                ' next string read. Strings already fetched stay in the language they were read
                ' in.
                _resourceCulture = value
            End Set
        End Property

        ''' <summary>
        ''' Error and New are Visual Basic keywords, and these two property names carry a leading
        ''' underscore. Apart from that they behave like every other string property here.
        ''' </summary>
        Friend Shared ReadOnly Property _Error() As String
            Get
                ' Pattern used by every string property below. The key is the value returned by
                ' ca.yx, the culture is the shared _resourceCulture, and the string is looked up
                ' afresh on each read with no caching of its own. GetString returns Nothing when
                ' the key is absent from the chosen culture, its parents and the neutral
                ' resources.
                Return ResourceManager.GetString(ca.yx(-447697437), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _New() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697442), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ALongTimeAgo() As String
            Get
                ' Culture fallback, traced: with Culture set to it-IT, GetString searches the
                ' it-IT resources, then it, then the neutral set, and returns the first match.
                ' With Culture left as Nothing on a thread whose CurrentUICulture is en-US, the
                ' search runs en-US, then en, then neutral.
                Return ResourceManager.GetString(ca.yx(-447697461), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Back() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697476), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CouldNotCreateFolder() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697495), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Created() As String
            Get
                ' Because a lookup happens on every read, a caller that stores this text keeps the
                ' language current at that moment. Changing Culture later does not update the
                ' stored text.
                Return ResourceManager.GetString(ca.yx(-447697518), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CreatedContext() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697536), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Details() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447681067), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EarlierThisMonth() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697801), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EarlierThisWeek() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697828), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EarlierThisYear() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697854), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterFolderName() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697880), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FileNotFound() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697890), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FilesStoredOnThisComputer() As String
            Get
                ' Like the other properties, this one can return Nothing. Code that uses the
                ' result directly, for example in string concatenation or as a control caption,
                ' gets an empty value rather than an exception.
                Return ResourceManager.GetString(ca.yx(-447697917), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Folder() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697693), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Foward() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697698), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Gigantic() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697715), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Huge() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697734), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Icons() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697737), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Large() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697757), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LastMonth() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697761), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LastWeek() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697777), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LastYear() As String
            Get
                ' Each call that reaches ResourceManager also triggers its lazy creation.
                ' Whichever string property is read first pays the one-time cost of building the
                ' manager.
                Return ResourceManager.GetString(ca.yx(-447698052), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property List() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447681101), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalDisk() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698067), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Medium() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698083), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Modified() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698104), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ModifiedContext() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698119), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447689299), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NetworkShare() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698129), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewFolder() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698160), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OK() As String
            Get
                ' The key here lies outside the range of its neighbours. That does not matter to
                ' the lookup: each property passes its own key on its own.
                Return ResourceManager.GetString(ca.yx(-447692722), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Open() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698176), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Other() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697923), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Overwrite() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697943), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OverwriteText() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697959), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Path() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447680794), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Refresh() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447692198), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Removable() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697971), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Remove() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447697987), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveAll() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698008), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RemoveNS() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698024), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectAll() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698039), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShowInGroups() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698311), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Size() As String
            Get
                ' Size, Name, Type and Path are ordinary Shared members of this class. Inside it,
                ' unqualified uses of those words resolve to these properties rather than to
                ' outside types.
                Return ResourceManager.GetString(ca.yx(-447691353), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Small() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698326), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SortBy() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698330), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Thumbnails() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447680950), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tiles() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447681140), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Tiny() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698347), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Today() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698354), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TwoDaysAgo() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698374), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TwoMonthsAgo() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698387), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TwoWeeksAgo() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698402), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TwoYearsAgo() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698432), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Type() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447680886), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Unspecified() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698190), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UpOne() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698204), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property View() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447680825), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Yesterday() As String
            Get
                Return ResourceManager.GetString(ca.yx(-447698224), _resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Zero() As String
            Get
                ' The last string property; it follows the same lookup and null-return rules as
                ' the others.
                Return ResourceManager.GetString(ca.yx(-447698240), _resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Empty nested class with no members. Nothing in this class refers to it.
        ''' </summary>
        Friend NotInheritable Class Marker
        End Class

    End Class

End Namespace
