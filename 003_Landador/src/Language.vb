Option Explicit On
Option Strict On

Imports System.Globalization

Public Module Language

  ''' <summary>
  ''' The same culture goes to every resource class, so all texts switch together.
  ''' </summary>
  Public Sub SetUtilityLanguage(ci As CultureInfo)
    'TRASLAZIONI SU TUTTE LE POSSIBILI RISORSE PRESENTI
    Risorse.TestiCommon.Culture = ci
    Risorse.TestiComuni.Culture = ci
    Testi.TestiDLL.Culture = ci

  End Sub

End Module
