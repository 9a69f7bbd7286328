Partial Class EditNodeForm
    Inherits FUTURES.GUI.EditRunEntityForm

End Class
