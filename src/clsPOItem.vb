''' <summary>
''' Holds one purchase-order line; the two-argument constructor stores the quantity in QtyReceived,
''' leaving Qty and Cost zero.
''' </summary>
Public Class clsPOItem


    Public Property ListID As Long
    Public Property Cost As Decimal
    Public Property Qty As Decimal
    Public Property QtyReceived As Decimal

    Public Sub New()

    End Sub

    Public Sub New(ByVal _ListID As Long, ByVal _Qty As Decimal)
        Me.ListID = _ListID
        Me.QtyReceived = _Qty
    End Sub


End Class
