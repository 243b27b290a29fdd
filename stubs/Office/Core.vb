Namespace Microsoft.Office.Core
End Namespace
