using SFML.Graphics;
using SFML.System;
using SFML.Window;
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Mario.Tests
{
    /// <summary>
    /// Starts the game as Program.Main does, from src/bin, and runs the frames of Main's loop.
    /// Keys cannot be pressed here: a test sets the player's velocity as the key handling would.
    /// </summary>
    public class GameTest : IDisposable
    {
        internal Game game;
        internal Level level => game.level;
        internal NPCS.Player player => game.level.player;

        public GameTest()
        {
            Directory.SetCurrentDirectory(Path.Combine(AppContext.BaseDirectory, "../../../../../src/bin"));
            Program.win = new RenderWindow(new VideoMode(800, 600), "Mario");
            Program.win.Closed += Handler<EventHandler>("Win_Closed");
            Program.win.Resized += Handler<EventHandler<SizeEventArgs>>("Win_Resized");
            Content.Load();
            game = new Game();
        }

        public void Dispose() => Program.win.Close();

        internal static T Handler<T>(string name) where T : Delegate =>
            (T)Delegate.CreateDelegate(typeof(T), typeof(Program).GetMethod(name, BindingFlags.NonPublic | BindingFlags.Static));

        /// <summary>Runs frames of Main's loop, each after the given key handling.</summary>
        internal void Frames(int count, Action keys = null)
        {
            for (int i = 0; i < count; i++)
            {
                keys?.Invoke();
                Program.WinTileX = (int)(Program.win.Size.X / Tiles.Tile.SIZE);
                Program.WinTileY = (int)(Program.win.Size.Y / Tiles.Tile.SIZE);
                Program.win.DispatchEvents();
                Program.win.Clear(Program.backgroundColor);
                Program.win.Draw(game);
                Program.win.Display();
            }
        }

        internal void Right() => player.velocity = new Vector2f(player.speed, player.velocity.Y);
        internal void Left() => player.velocity = new Vector2f(-player.speed, player.velocity.Y);
        internal void Jump()
        {
            if (player.velocity.Y == 0) player.velocity += new Vector2f(0, player.jump);
        }

        /// <summary>
        /// Replaces the level with one of the given rows, padded with empty rows above to 12 and with spaces to the longest; the
        /// player appears at (50, 200), so a floor in row 10 (the last but one) is under him.
        /// </summary>
        internal void Play(params string[] rows)
        {
            int height = Math.Max(12, rows.Length), top = height - rows.Length, width = rows.Max(row => row.Length);
            var map = new char[width, height];
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                    map[x, y] = y < top || x >= rows[y - top].Length ? ' ' : rows[y - top][x];
            game.level = new Level(map, game);
        }

        internal Tiles.Tile Tile(int x, int y) => level.tile[x, y];

        /// <summary>The CSFML window behind Program.win, for reading back what it shows.</summary>
        internal static IntPtr WindowHandle =>
            (IntPtr)typeof(RenderWindow).GetField("handle", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Program.win);

        /// <summary>Draws one more frame and reads a pixel of it back from the window.</summary>
        internal Color PixelAfterFrame(uint x, uint y)
        {
            Program.win.Clear(Program.backgroundColor);
            Program.win.Draw(game);
            IntPtr image = sfRenderWindow_capture(WindowHandle);
            Color pixel = sfImage_getPixel(image, x, y);
            sfImage_destroy(image);
            return pixel;
        }

        [DllImport("libcsfml-graphics.so.2.5")] static extern IntPtr sfRenderWindow_capture(IntPtr window);
        [DllImport("libcsfml-graphics.so.2.5")] static extern Color sfImage_getPixel(IntPtr image, uint x, uint y);
        [DllImport("libcsfml-graphics.so.2.5")] static extern void sfImage_destroy(IntPtr image);
    }
}
