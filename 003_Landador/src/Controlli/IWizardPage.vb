' Wizard page handler signatures. The cancelable one uses the framework's CancelEventArgs.
Imports System.ComponentModel

Namespace Controlli
    Public Delegate Sub WizardPageEventHandler(sender As Object, e As WizardPageEventArgs)
    Public Delegate Sub WizardPageCancelEventHandler(sender As Object, e As CancelEventArgs)
End Namespace
