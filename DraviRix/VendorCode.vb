Namespace Global.DraviRix
Public Class VendorCode
    'This is the code to the vendor code.
    Protected Const vendorCodeString = "YOUR_HASP_VENDOR_CODE"
    
    ''' <summary>Returns the vendor code string as a byte array.</summary>
    Public Shared ReadOnly Property Code() As Byte()
        Get
            ' Default comes from Encoding, so this uses the system code page, not ASCII.
            Dim VendorCodeArray As Byte() = System.Text.ASCIIEncoding.Default.GetBytes(vendorCodeString)
            Return VendorCodeArray
        End Get
    End Property
    
End Class
End Namespace
