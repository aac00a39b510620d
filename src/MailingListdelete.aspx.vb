Namespace ASP
Partial Class MailingListdelete
    Inherits Global.MailingListdelete
End Class
End Namespace
