Partial Class StatusStrip_
    Inherits System.ComponentModel.Component
End Class
