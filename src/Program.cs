/*
 * Entry point and shared helpers. Main opens an 800×600 window with vertical sync and loads all
 * textures before creating the Game. It then loops until the window closes, refreshing the
 * window's size in tiles, handling events, clearing to the sky colour and drawing the game.
 * Normalized and GetDistance are plain vector maths used by the level camera.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;
using SFML.Window;
using System;

namespace Mario
{
    class Program
    {
        public static Color backgroundColor = new Color(183, 231, 255);
        public static RenderWindow win;
        public static int WinTileX;
        public static int WinTileY;
        /// <summary>
        /// The vector is scaled by the reciprocal of its length; a zero vector divides by zero and
        /// gives non-finite components.
        /// </summary>
        public static Vector2f Normalized(Vector2f vec)
        {
            float norm = 1.0f / (float)Math.Sqrt(vec.X * vec.X + vec.Y * vec.Y);
            return vec * norm;
        }
        public static float GetDistance(Vector2f vec1, Vector2f vec2)
        {
            Vector2f dir = vec2 - vec1;
            return (float)Math.Sqrt(dir.X * dir.X + dir.Y * dir.Y);
        }
        static void Main(string[] args)
        {
            win = new RenderWindow(new VideoMode(800, 600), "Mario");
            win.SetVerticalSyncEnabled(true);
            win.Closed += Win_Closed;
            win.Resized += Win_Resized;
            Content.Load();
            Game game = new Game();
            while (win.IsOpen)
            {
                // The window's size in whole tiles is recomputed every frame so that the tile
                // culling in Level.Draw follows resizes; 800/28 gives 28.
                WinTileX = (int)(win.Size.X / Tiles.Tile.SIZE);
                WinTileY = (int)(win.Size.Y / Tiles.Tile.SIZE);
                win.DispatchEvents();
                win.Clear(backgroundColor);
                win.Draw(game);
                win.Display();
            }
        }
        private static void Win_Resized(object sender, SizeEventArgs e)
        {
            // The view is reset to the new pixel size so that content keeps its scale instead of
            // stretching with the window.
            win.SetView(new View(new FloatRect(0, 0, e.Width, e.Height)));
        }
        private static void Win_Closed(object sender, EventArgs e)
        {
            win.Close();
        }
    }
}
