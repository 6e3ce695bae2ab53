using System;

namespace Constants
{
    /// <summary>
    /// Texts of the WPF menu (006 MyMenu.xaml binds them with x:Static).
    /// </summary>
    public static class Localization
    {
        public static String Rb_BATON_BOUTON_DE_MENU = "Menu";
        public static String Rb_HELP_SPREAD = "Help";
        public static String Rb_INDIVIDUAL_ACCESSIBILITY = "Desktop Connection";
    }
}
