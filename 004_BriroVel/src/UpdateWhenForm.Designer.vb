Partial Friend Class UpdateWhenForm
    Inherits Form

End Class
