''' <summary>
''' A rectangle or a bracket (大括弧, 中括弧, 左大括弧). cEllipse already holds every setting of the
''' rectangle (its text fields are the "Rectangle" ones), so the rectangle is a cEllipse.
''' </summary>
Class cRect
    Inherits cEllipse
End Class
