Namespace Controlli



End Namespace
