// Stand-in for SFML's .NET binding over Debian's CSFML 2.5: the window, textures, fonts, shapes,
// text and transform arithmetic that the game uses, drawn through libcsfml-graphics.
using System;
using System.IO;
using System.Runtime.InteropServices;
using SFML.System;
using SFML.Window;

namespace SFML.Graphics
{
    public struct Color
    {
        public byte R;
        public byte G;
        public byte B;
        public byte A;
        public Color(byte r, byte g, byte b) : this(r, g, b, 255) { }
        public Color(byte r, byte g, byte b, byte a) { R = r; G = g; B = b; A = a; }
        public static readonly Color White = new Color(255, 255, 255);
        public static readonly Color Red = new Color(255, 0, 0);
        public static readonly Color Transparent = new Color(0, 0, 0, 0);
    }

    public struct IntRect
    {
        public int Left;
        public int Top;
        public int Width;
        public int Height;
        public IntRect(int left, int top, int width, int height) { Left = left; Top = top; Width = width; Height = height; }
        public IntRect(Vector2i position, Vector2i size) : this(position.X, position.Y, size.X, size.Y) { }
    }

    public struct FloatRect
    {
        public float Left;
        public float Top;
        public float Width;
        public float Height;
        public FloatRect(float left, float top, float width, float height) { Left = left; Top = top; Width = width; Height = height; }
        public FloatRect(Vector2f position, Vector2f size) : this(position.X, position.Y, size.X, size.Y) { }
        /// <summary>
        /// Assumes non-negative width and height, unlike SFML's Intersects, which also accepts
        /// negative sizes.
        /// </summary>
        public bool Intersects(FloatRect other) =>
            Math.Max(Left, other.Left) < Math.Min(Left + Width, other.Left + other.Width) &&
            Math.Max(Top, other.Top) < Math.Min(Top + Height, other.Top + other.Height);
    }

    /// <summary>An affine 3x3 matrix, row by row; its last row is always 0 0 1.</summary>
    public struct Transform
    {
        internal float a00, a01, a02, a10, a11, a12;
        internal Transform(float a00, float a01, float a02, float a10, float a11, float a12)
        {
            this.a00 = a00; this.a01 = a01; this.a02 = a02; this.a10 = a10; this.a11 = a11; this.a12 = a12;
        }
        public static readonly Transform Identity = new Transform(1, 0, 0, 0, 1, 0);
        /// <summary>Applies r first, then l.</summary>
        public static Transform operator *(Transform l, Transform r) => new Transform(
            l.a00 * r.a00 + l.a01 * r.a10, l.a00 * r.a01 + l.a01 * r.a11, l.a00 * r.a02 + l.a01 * r.a12 + l.a02,
            l.a10 * r.a00 + l.a11 * r.a10, l.a10 * r.a01 + l.a11 * r.a11, l.a10 * r.a02 + l.a11 * r.a12 + l.a12);
    }

    public class Transformable
    {
        public Vector2f Position { get; set; }
        public Vector2f Origin { get; set; }
        public Vector2f Scale { get; set; } = new Vector2f(1, 1);
        /// <summary>Degrees, clockwise on the screen.</summary>
        public float Rotation { get; set; }
        /// <summary>Moves the origin to (0, 0), scales, rotates, then moves to Position.</summary>
        public Transform Transform
        {
            get
            {
                double angle = Rotation * Math.PI / 180;
                float cos = (float)Math.Cos(angle), sin = (float)Math.Sin(angle);
                float a00 = Scale.X * cos, a01 = -Scale.Y * sin, a10 = Scale.X * sin, a11 = Scale.Y * cos;
                return new Transform(a00, a01, Position.X - Origin.X * a00 - Origin.Y * a01,
                                     a10, a11, Position.Y - Origin.X * a10 - Origin.Y * a11);
            }
        }
    }

    public interface Drawable
    {
        void Draw(RenderTarget target, RenderStates states);
    }

    public interface RenderTarget
    {
        void Draw(Drawable drawable);
        void Draw(Drawable drawable, RenderStates states);
    }

    /// <summary>
    /// Carries only the transform, unlike SFML's, which also holds a blend mode, texture and
    /// shader; every draw here uses the fixed alpha blending of Native.States.
    /// </summary>
    public struct RenderStates
    {
        public Transform Transform;
        public RenderStates(Transform transform) { Transform = transform; }
        public static RenderStates Default => new RenderStates(Transform.Identity);
    }

    public class RenderWindow : RenderTarget
    {
        internal IntPtr handle;
        public event EventHandler Closed;
        public event EventHandler<SizeEventArgs> Resized;

        public RenderWindow(VideoMode mode, string title)
        {
            handle = Native.sfRenderWindow_create(mode, title, 7 /* sfDefaultStyle */, IntPtr.Zero);
        }
        public bool IsOpen => Native.sfRenderWindow_isOpen(handle) != 0;
        public Vector2u Size => Native.sfRenderWindow_getSize(handle);
        public void SetVerticalSyncEnabled(bool enabled) => Native.sfRenderWindow_setVerticalSyncEnabled(handle, enabled ? 1 : 0);
        /// <summary>
        /// Raises events only for closing and resizing and drops every other kind, unlike SFML,
        /// which raises one for each kind, such as keys and mouse.
        /// </summary>
        public void DispatchEvents()
        {
            while (Native.sfRenderWindow_pollEvent(handle, out Native.Event e) != 0)
            {
                if (e.type == 0) Closed?.Invoke(this, EventArgs.Empty);
                if (e.type == 1) Resized?.Invoke(this, new SizeEventArgs(e.width, e.height));
            }
        }
        public void Clear(Color color) => Native.sfRenderWindow_clear(handle, color);
        public void Draw(Drawable drawable) => Draw(drawable, RenderStates.Default);
        public void Draw(Drawable drawable, RenderStates states) => drawable.Draw(this, states);
        public void Display() => Native.sfRenderWindow_display(handle);
        public void SetView(View view) => Native.sfRenderWindow_setView(handle, view.handle);
        public void Close() => Native.sfRenderWindow_close(handle);
    }

    public class View
    {
        internal IntPtr handle;
        public View(FloatRect rectangle) { handle = Native.sfView_createFromRect(rectangle); }
    }

    public class Texture
    {
        internal IntPtr handle;
        public Texture(string filename)
        {
            handle = Native.sfTexture_createFromFile(filename, IntPtr.Zero);
            // Throws IOException here, where SFML throws its LoadingFailedException.
            if (handle == IntPtr.Zero) throw new IOException("Failed to load texture " + filename);
        }
        public Vector2u Size => Native.sfTexture_getSize(handle);
    }

    public class Font
    {
        internal IntPtr handle;
        public Font(string filename)
        {
            handle = Native.sfFont_createFromFile(filename);
            // As with Texture, SFML would throw LoadingFailedException instead of IOException.
            if (handle == IntPtr.Zero) throw new IOException("Failed to load font " + filename);
        }
    }

    /// <summary>Its state stays here; one native text draws every Text.</summary>
    public class Text : Transformable, Drawable
    {
        static IntPtr native;
        public string DisplayedString { get; set; }
        public Font Font { get; set; }
        public uint CharacterSize { get; set; } = 30;
        public Color Color { get; set; } = Color.White;

        public Text(string str, Font font) { DisplayedString = str; Font = font; }
        public void Draw(RenderTarget target, RenderStates states)
        {
            if (native == IntPtr.Zero) native = Native.sfText_create();
            Native.sfText_setString(native, DisplayedString);
            Native.sfText_setFont(native, Font.handle);
            Native.sfText_setCharacterSize(native, CharacterSize);
            Native.sfText_setFillColor(native, Color);
            var nativeStates = new Native.States(states.Transform * Transform);
            // The cast fails for any target but a RenderWindow, unlike SFML, which can also draw
            // onto a RenderTexture.
            Native.sfRenderWindow_drawText(((RenderWindow)target).handle, native, ref nativeStates);
        }
    }

    /// <summary>Its state stays here; one native shape draws every RectangleShape.</summary>
    public class RectangleShape : Transformable, Drawable
    {
        static IntPtr native;
        public Vector2f Size { get; set; }
        public Texture Texture { get; set; }
        /// <summary>Left empty, the whole texture is shown.</summary>
        public IntRect TextureRect { get; set; }
        public Color FillColor { get; set; } = Color.White;

        public RectangleShape(Vector2f size) { Size = size; }
        public void Draw(RenderTarget target, RenderStates states)
        {
            if (native == IntPtr.Zero) native = Native.sfRectangleShape_create();
            IntRect area = TextureRect;
            if (Texture != null && area.Width == 0 && area.Height == 0)
                area = new IntRect(0, 0, (int)Texture.Size.X, (int)Texture.Size.Y);
            Native.sfRectangleShape_setSize(native, Size);
            Native.sfRectangleShape_setFillColor(native, FillColor);
            Native.sfRectangleShape_setTexture(native, Texture == null ? IntPtr.Zero : Texture.handle, 0);
            Native.sfRectangleShape_setTextureRect(native, area);
            var nativeStates = new Native.States(states.Transform * Transform);
            // As in Text, only a RenderWindow works as the target here.
            Native.sfRenderWindow_drawRectangleShape(((RenderWindow)target).handle, native, ref nativeStates);
        }
    }

    static class Native
    {
        const string Lib = "libcsfml-graphics.so.2.5";

        [StructLayout(LayoutKind.Sequential, Size = 64)]
        internal struct Event
        {
            public int type;
            public uint width;
            public uint height;
        }

        /// <summary>sfRenderStates: alpha blending, the transform, no texture or shader of its own.</summary>
        [StructLayout(LayoutKind.Sequential)]
        internal struct States
        {
            int colorSrc, colorDst, colorEquation, alphaSrc, alphaDst, alphaEquation;
            float a00, a01, a02, a10, a11, a12, a20, a21, a22;
            IntPtr texture, shader;
            internal States(Transform t)
            {
                colorSrc = 6; colorDst = 7; colorEquation = 0; alphaSrc = 1; alphaDst = 7; alphaEquation = 0;
                a00 = t.a00; a01 = t.a01; a02 = t.a02; a10 = t.a10; a11 = t.a11; a12 = t.a12;
                a20 = 0; a21 = 0; a22 = 1;
                texture = IntPtr.Zero; shader = IntPtr.Zero;
            }
        }

        [DllImport(Lib)] internal static extern IntPtr sfRenderWindow_create(VideoMode mode, [MarshalAs(UnmanagedType.LPUTF8Str)] string title, uint style, IntPtr settings);
        [DllImport(Lib)] internal static extern int sfRenderWindow_isOpen(IntPtr window);
        [DllImport(Lib)] internal static extern Vector2u sfRenderWindow_getSize(IntPtr window);
        [DllImport(Lib)] internal static extern void sfRenderWindow_setVerticalSyncEnabled(IntPtr window, int enabled);
        [DllImport(Lib)] internal static extern int sfRenderWindow_pollEvent(IntPtr window, out Event e);
        [DllImport(Lib)] internal static extern void sfRenderWindow_clear(IntPtr window, Color color);
        [DllImport(Lib)] internal static extern void sfRenderWindow_display(IntPtr window);
        [DllImport(Lib)] internal static extern void sfRenderWindow_setView(IntPtr window, IntPtr view);
        [DllImport(Lib)] internal static extern void sfRenderWindow_close(IntPtr window);
        [DllImport(Lib)] internal static extern void sfRenderWindow_drawText(IntPtr window, IntPtr text, ref States states);
        [DllImport(Lib)] internal static extern void sfRenderWindow_drawRectangleShape(IntPtr window, IntPtr shape, ref States states);
        [DllImport(Lib)] internal static extern IntPtr sfView_createFromRect(FloatRect rectangle);
        [DllImport(Lib)] internal static extern IntPtr sfTexture_createFromFile([MarshalAs(UnmanagedType.LPUTF8Str)] string filename, IntPtr area);
        [DllImport(Lib)] internal static extern Vector2u sfTexture_getSize(IntPtr texture);
        [DllImport(Lib)] internal static extern IntPtr sfFont_createFromFile([MarshalAs(UnmanagedType.LPUTF8Str)] string filename);
        [DllImport(Lib)] internal static extern IntPtr sfText_create();
        [DllImport(Lib)] internal static extern void sfText_setString(IntPtr text, [MarshalAs(UnmanagedType.LPUTF8Str)] string str);
        [DllImport(Lib)] internal static extern void sfText_setFont(IntPtr text, IntPtr font);
        [DllImport(Lib)] internal static extern void sfText_setCharacterSize(IntPtr text, uint size);
        [DllImport(Lib)] internal static extern void sfText_setFillColor(IntPtr text, Color color);
        [DllImport(Lib)] internal static extern IntPtr sfRectangleShape_create();
        [DllImport(Lib)] internal static extern void sfRectangleShape_setSize(IntPtr shape, Vector2f size);
        [DllImport(Lib)] internal static extern void sfRectangleShape_setFillColor(IntPtr shape, Color color);
        [DllImport(Lib)] internal static extern void sfRectangleShape_setTexture(IntPtr shape, IntPtr texture, int resetRect);
        [DllImport(Lib)] internal static extern void sfRectangleShape_setTextureRect(IntPtr shape, IntRect rect);
    }
}
