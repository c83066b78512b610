Imports Microsoft.VisualBasic


''' <summary>
''' Declares no members, in namespace EvmeFen rather than EvmeFen.UI.
''' </summary>
Public Class InputManCommon

End Class
