' Contract that capture forms meet so Signature can size them, clear them and get the signature
' bitmap.
Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Interfaces

Namespace SelvoTra_Impl
<ComVisible(False)>
Public Interface ISelvoTra_Form
    Function get_sig_image(ByRef bkBrush As Brush) As Bitmap
    Sub erase_signature()
    Property width As Integer
    Property height As Integer
End Interface
End Namespace
