''' <summary>
''' Holds one inventory item's name, cost, codes and on-hand versus counted quantities, together
''' with three alternate units of measure, four extra vendor records numbered two to five, and a
''' MatchingField value in MatchedOn. UOM and VendorInfo hold the UPC and ALU codes for those
''' entries, and vendor records also carry an order cost.
''' </summary>
Public Class clsPOSItem
    Public Property ItemName As String
    Public Property Cost As Decimal
    Public Property BaseUnits As Integer
    Public Property UOM As String
    Public Property ALU As String
    Public Property UPC As String
    Public Property ItemNumber As Long
    Public Property ListID As Long
    Public Property QTYOnHand As Decimal
    Public Property QTYCounted As Decimal
    Public Property UOM1 As UOM
    Public Property UOM2 As UOM
    Public Property UOM3 As UOM
    Public Property VendorInfo2 As VendorInfo
    Public Property VendorInfo3 As VendorInfo
    Public Property VendorInfo4 As VendorInfo
    Public Property VendorInfo5 As VendorInfo
    Public Property MatchedOn As MatchingField

End Class

Public Class UOM
    Public Property UPC As String
    Public Property ALU As String
    Public Property UOMName As String
End Class


Public Class VendorInfo
    Public Property UPC As String
    Public Property ALU As String
    Public Property OrderCost As Decimal
End Class
