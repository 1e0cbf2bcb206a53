' Collection of clsCondition items; NewItem hands the base collection a fresh clsCondition.
Imports ComFun
<Serializable()> _
Public Class clsConditions
    Inherits clsPSObjectCollection
    Public Overrides Function NewItem() As Object
        Return New clsCondition
    End Function
End Class
