' Stand-in trading server: one logged-in session.
''' <summary>A login: the key handed out by /LoginServlet and checked on every later request and socket command.</summary>
Public Class TraderSession
    Public LoginKey As String
    ''' <summary>the number of the login, counted from 1 as logins come (the logged-in users list shows it)</summary>
    Public LoginLogId As Long
    Public User As TraderUser
    Public LoginTime As Date
    Public LastSeen As Date
End Class
