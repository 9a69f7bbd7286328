Partial Class EditNodeForm
  Inherits EditRunEntityForm

End Class
