Namespace Controlli
	''' <summary>
	''' None is 0, the default; later members take values by declaration order.
	''' </summary>
	Public Enum Border3DTypes
		None
        Raised
        Sunken
        RaisedLite
        SunkenLite
        ''' <summary>
        ''' Bordo con entrambi i lati in rilievo
        ''' </summary>
        Bump
        ''' <summary>
        ''' Bordo con entrambi i lati incassati
        ''' </summary>
        Etched
	End Enum
End Namespace
