// Stand-in for DevExpress.LookAndFeel, DevExpress.Skins and DevExpress.UserSkins (DevExpress WinForms):
// look-and-feel and skin settings are kept and otherwise ignored.
using System;
using System.ComponentModel;

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    public class UserLookAndFeel
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();

        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public string SkinName { get; set; } = "";
        public bool UseWindowsXPTheme { get; set; }
        public bool UseDefaultLookAndFeel { get; set; } = true;

        public event EventHandler StyleChanged;

        public void SetSkinStyle(string skinName) { SkinName = skinName; Style = LookAndFeelStyle.Skin; UseWindowsXPTheme = false; Changed(); }
        public void SetFlatStyle() { Style = LookAndFeelStyle.Flat; UseWindowsXPTheme = false; Changed(); }
        public void SetUltraFlatStyle() { Style = LookAndFeelStyle.UltraFlat; UseWindowsXPTheme = false; Changed(); }
        public void SetStyle3D() { Style = LookAndFeelStyle.Style3D; UseWindowsXPTheme = false; Changed(); }
        public void SetOffice2003Style() { Style = LookAndFeelStyle.Office2003; UseWindowsXPTheme = false; Changed(); }
        public void SetWindowsXPStyle() { UseWindowsXPTheme = true; Changed(); }

        void Changed() { StyleChanged?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>Holds the application-wide look and feel.</summary>
    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel() { }
        public DefaultLookAndFeel(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel { get { return UserLookAndFeel.Default; } }
    }
}

namespace DevExpress.Skins
{
    public static class SkinManager
    {
        public static bool AllowFormSkins { get; private set; }
        /// <summary>
        /// Only sets the flag here; forms keep their standard Windows borders, unlike DevExpress,
        /// where this skins form borders.
        /// </summary>
        public static void EnableFormSkins() { AllowFormSkins = true; }
        public static void DisableFormSkins() { AllowFormSkins = false; }
    }
}

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static bool Registered { get; private set; }
        /// <summary>
        /// Only records the call; no skins are added, unlike DevExpress, where Register makes the
        /// bonus skins selectable.
        /// </summary>
        public static void Register() { Registered = true; }
    }
}
