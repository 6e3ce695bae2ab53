using System;

namespace Constants
{
    /// <summary>
    /// How the session ends (frmMDI.LogOut), as the values of the main program's LOG_OUT:
    /// a normal logout shows the login again (AFTER_LOGIN_SHOW_LOGIN), an automatic stop
    /// ends the program after login (AFTER_LOGIN_EXIT).
    /// </summary>
    public enum LOGOUT_TYPE
    {
        LOGOUT_NORMAL = 3,
        LOGOUT_AUTOSTOP = 2
    }
}
