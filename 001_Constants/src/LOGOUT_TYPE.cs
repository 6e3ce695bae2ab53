using System;

namespace Constants
{
    /// <summary>
    /// How the session ends (frmMDI.LogOut).
    /// </summary>
    public enum LOGOUT_TYPE
    {
        LOGOUT_NORMAL,
        LOGOUT_AUTOSTOP
    }
}
