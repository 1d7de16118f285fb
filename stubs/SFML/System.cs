// Stand-in for SFML's .NET binding over Debian's CSFML 2.5: the vector types the game uses.
namespace SFML.System
{
    /// <summary>
    /// SFML.Net's Vector2f also has division and equality operators, which this stub lacks.
    /// </summary>
    public struct Vector2f
    {
        public float X;
        public float Y;
        public Vector2f(float x, float y) { X = x; Y = y; }
        public static Vector2f operator +(Vector2f a, Vector2f b) => new Vector2f(a.X + b.X, a.Y + b.Y);
        public static Vector2f operator -(Vector2f a, Vector2f b) => new Vector2f(a.X - b.X, a.Y - b.Y);
        public static Vector2f operator -(Vector2f a) => new Vector2f(-a.X, -a.Y);
        public static Vector2f operator *(Vector2f a, float k) => new Vector2f(a.X * k, a.Y * k);
        public static explicit operator Vector2i(Vector2f v) => new Vector2i((int)v.X, (int)v.Y);
    }

    /// <summary>
    /// SFML.Net's Vector2i also has unary minus and division, absent here.
    /// </summary>
    public struct Vector2i
    {
        public int X;
        public int Y;
        public Vector2i(int x, int y) { X = x; Y = y; }
        public static Vector2i operator +(Vector2i a, Vector2i b) => new Vector2i(a.X + b.X, a.Y + b.Y);
        public static Vector2i operator -(Vector2i a, Vector2i b) => new Vector2i(a.X - b.X, a.Y - b.Y);
        public static Vector2i operator *(Vector2i a, int k) => new Vector2i(a.X * k, a.Y * k);
    }

    public struct Vector2u
    {
        public uint X;
        public uint Y;
        public Vector2u(uint x, uint y) { X = x; Y = y; }
        public static Vector2u operator /(Vector2u a, uint k) => new Vector2u(a.X / k, a.Y / k);
        public static explicit operator Vector2f(Vector2u v) => new Vector2f(v.X, v.Y);
        public static explicit operator Vector2i(Vector2u v) => new Vector2i((int)v.X, (int)v.Y);
    }
}
