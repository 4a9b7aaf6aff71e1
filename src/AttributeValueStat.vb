''' <summary>
''' One distinct attribute value with its object count; the model total used for percentages is
''' shared by all instances.
''' </summary>
Public Class AttributeValueStat
    ''' <summary>
    ''' The name of the Attributes value
    ''' </summary>
    ''' <returns></returns>
    Public Property Value As String
        Get
            Return ValueName
        End Get
        Set(value As String)
            ValueName = value
        End Set
    End Property
    Private ValueName As String
    ''' <summary>
    ''' Shared between instance of the class, you can set it after a count on a model to set the total of objects to count to get the percent. 
    ''' </summary>
    ''' <returns></returns>
    Public WriteOnly Property QtyObjModel As Integer
        Set(value As Integer)
            If value < 1 Then ''We avoid it to be 0 because it will be used to calculate the percent and we fail for dividion by 0
                value = 1
            End If
            ' Only this setter applies the floor of 1; the constructor stores its argument as
            ' given.
            _QtyObjModel = value
        End Set
    End Property
    ''' <summary>
    ''' Shared between instance of the class
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _QtyObjModel As Integer
    Private QtyAttributeValue As Integer
    Private PercentStat As Decimal

    ''' <summary>
    ''' Set the color to visually identifiy the object.
    ''' </summary>
    ''' <returns></returns>
    Public Property DisplayColor As Color = Drawing.Color.Empty

    Sub New(QtyObjModel As Integer)
        ' Every construction overwrites the total for all instances, so percentages of older lists
        ' follow the latest count.
        _QtyObjModel = QtyObjModel
        Me.QtyAttributeValue = 0
    End Sub
    ''' <summary>
    ''' Get or Set the qty of Object having this attribute value Name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Quantity As Integer
        Get
            Return QtyAttributeValue
        End Get
        Set(value As Integer)
            QtyAttributeValue = value
        End Set
    End Property
    ''' <summary>
    ''' Get the percent of this attribute value object in the model
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Percent As Decimal
        Get
            ' "/" divides as Double: 1 object of 3 gives 33.333…, rounded to 33.3.
            PercentStat = Math.Round(QtyAttributeValue / _QtyObjModel * 100, 1) 'Calculate the qty of this attribute vs total
            Return PercentStat

        End Get
    End Property
    Public ReadOnly Property PercentString As String
        Get
            PercentStat = Math.Round(QtyAttributeValue / _QtyObjModel * 100, 1) 'Calculate the qty of this attribute vs total
            ' ToString uses the current culture, so the separator may be a comma, as in "33,3%".
            Return PercentStat.ToString & "%"
        End Get
    End Property
End Class
