// Stand-in for SFML's .NET binding over Debian's CSFML 2.5: keyboard, joystick, video mode and
// the resize event, through libcsfml-window.
using System;
using System.Runtime.InteropServices;

namespace SFML.Window
{
    public struct VideoMode
    {
        public uint Width;
        public uint Height;
        public uint BitsPerPixel;
        public VideoMode(uint width, uint height) { Width = width; Height = height; BitsPerPixel = 32; }
    }

    /// <summary>
    /// SFML.Net's constructor takes a SizeEvent, not two sizes.
    /// </summary>
    public class SizeEventArgs : EventArgs
    {
        public uint Width;
        public uint Height;
        public SizeEventArgs(uint width, uint height) { Width = width; Height = height; }
    }

    /// <summary>
    /// Only eight keys exist here; SFML.Net's Keyboard.Key has every key.
    /// </summary>
    public static class Keyboard
    {
        // Values of sfKeyCode in CSFML's Window/Keyboard.h.
        public enum Key { A = 0, D = 3, R = 17, W = 22, Space = 57, Left = 71, Right = 72, Up = 73 }

        [DllImport("libcsfml-window.so.2.5")] static extern int sfKeyboard_isKeyPressed(Key key);
        public static bool IsKeyPressed(Key key) => sfKeyboard_isKeyPressed(key) != 0;
    }

    public static class Joystick
    {
        [DllImport("libcsfml-window.so.2.5")] static extern int sfJoystick_isButtonPressed(uint joystick, uint button);
        public static bool IsButtonPressed(uint joystick, uint button) => sfJoystick_isButtonPressed(joystick, button) != 0;
    }
}
