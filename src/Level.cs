/*
 * Holds one level's tile grid, NPC and particle lists, the player and the camera, and draws them.
 * The constructor builds the grid from a char map through TileList. It then places the player at
 * (50,200) and makes one heart icon per starting health point. Each Draw call draws the NPCs and
 * only the tiles near the view, then the particles and finish element, then the hearts and score
 * in screen space. Last, it eases the camera toward the player and shifts the level's own Position
 * so that the camera point lands at the window centre.
 */
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;
using SFML.Window;
using System;
using System.Collections.Generic;

namespace Mario
{
    class Level : Transformable, Drawable
    {
        public Game game;
        public static Random rand = new Random();
        public List<Particles.Particle> particle = new List<Particles.Particle>();
        public List<NPCS.NPC> npc = new List<NPCS.NPC>();
        /// <summary>
        /// The grid is indexed [column,row], with sizeX columns and sizeY rows.
        /// </summary>
        public Tiles.Tile[,] tile;
        public int sizeX;
        public int sizeY;
        public NPCS.Player player;
        /// <summary>
        /// This is the world point shown at the centre of the window.
        /// </summary>
        public Vector2f camera;
        public float speedCamera = 15;
        public int heathPlayer;
        public int tileX;
        public int tileY;
        public Level(char[,] map, Game game)
        {
            this.game = game;
            LoadLevel(map);
            player = new NPCS.Player(new Vector2f(50, 200f), this, 5, -10f);
            CreateFont();
            heathRect = new RectangleShape[player.heath];
            for (int i = 0; i < player.heath; i++)
            {
                heathRect[i] = new RectangleShape(new Vector2f(15, 15));
                heathRect[i].Texture = Content.NPC_Heath;
                // Icons sit 18 pixels apart (15 wide plus a 3-pixel gap); the icon at i=2 is at
                // x=36.
                heathRect[i].Position = new Vector2f((heathRect[i].Size.X + 3) * i, 0);
            }
        }
        private byte[,] map;
        public RectangleShape[] heathRect;
        public Text countExp;
        public BackgroundElements.Element_Finish element;
        /// <summary>
        /// Fills a width×height block starting at (x1,y1). There is no bounds check, so coordinates
        /// outside the grid make the array index throw.
        /// </summary>
        public void SetTiles(int x1, int y1, int width, int height, TileType type)
        {
            for (int x = x1; x < x1 + width; x++)
            {
                for (int y = y1; y < y1 + height; y++)
                {
                    SetTileType(x, y, type);
                }
            }
        }
        public void SetTileType(int x, int y, TileType type)
        {
            tile[x, y] = TileList.GetTile(type, this);
            // Grid coordinates become pixels through Tile.SIZE; column 3 becomes x=84 with SIZE
            // 28.
            tile[x, y].Position = new Vector2f(x * Tiles.Tile.SIZE, y * Tiles.Tile.SIZE);
        }
        /// <summary>
        /// Cells outside the grid count as AIR, so callers can probe neighbours at the level edges
        /// without checking bounds.
        /// </summary>
        public TileType GetTileType(int pX, int pY)
        {
            TileType type = TileType.AIR;
            if (pX >= 0 && pX < sizeX && pY >= 0 && pY < sizeY)
            {
                type = tile[pX, pY].tileType;
            }
            return type;
        }
        public void LoadLevel(char[,] map)
        {
            sizeX = map.GetLength(0);
            sizeY = map.GetLength(1);
            tile = new Tiles.Tile[sizeX, sizeY];
            for (int x = 0; x < sizeX; x++)
            {
                for (int y = 0; y < sizeY; y++)
                {
                    // Every cell first gets an air tile, so any neighbour lookup through
                    // level.tile during the second pass finds an object rather than null.
                    tile[x, y] = new Tiles.Tile_Air(this);
                    tile[x, y].Position = new Vector2f(x * Tiles.Tile.SIZE, y * Tiles.Tile.SIZE);
                }
            }
            for (int x = 0; x < sizeX; x++)
            {
                for (int y = 0; y < sizeY; y++)
                {
                    SetTileType(x, y, TileList.GetTileType(map[x, y]));
                }
            }
        }
        public void MoveCamera(float speedMove)
        {
            // Each call covers 1/speedMove of the remaining distance; with speed 15 and the player
            // 300 pixels away, the camera moves 20 pixels, slowing as it closes in.
            Vector2f dir = Program.Normalized(player.Position - camera);
            float distance = Program.GetDistance(player.Position, camera);
            float length = distance / speedMove;
            camera += dir * length;
            // These clamps keep the view inside the level. With an 800-pixel window, camera.X
            // stays between 400 and sizeX*28-400. If the level is narrower than the window, the
            // lower clamp runs last and pins the view to the left edge.
            if (camera.X >= sizeX * Tiles.Tile.SIZE - Program.win.Size.X / 2)
            {
                camera = new Vector2f(sizeX * Tiles.Tile.SIZE - Program.win.Size.X / 2, camera.Y);
            }
            if (camera.X <= Program.win.Size.X / 2)
            {
                camera = new Vector2f(Program.win.Size.X / 2, camera.Y);
            }
            if (camera.Y >= sizeY * Tiles.Tile.SIZE - Program.win.Size.Y / 2)
            {
                camera = new Vector2f(camera.X, sizeY * Tiles.Tile.SIZE - Program.win.Size.Y / 2);
            }
            if (camera.Y <= Program.win.Size.Y / 2)
            {
                camera = new Vector2f(camera.X, Program.win.Size.Y / 2);
            }
        }
        public void CreateFont()
        {
            Font font = new Font(@"../Fonts/Font_Standart.ttf");
            countExp = new Text("0", font);
            countExp.Color = new Color(84, 149, 255);
        }
        public void Draw(RenderTarget target, RenderStates states)
        {
            states.Transform *= Transform;
            heathPlayer = player.heath;
            // This is the first tile column and row at the top-left of the view. Example: camera.X
            // 1000 with an 800-wide window gives (1000-400)/28 = 21.
            tileX = (int)((camera.X - Program.win.Size.X / 2) / Tiles.Tile.SIZE);
            tileY = (int)((camera.Y - Program.win.Size.Y / 2) / Tiles.Tile.SIZE);

            // The list may hold null slots, since Tile.CreateNPC refills them before appending, so
            // each entry is checked.
            for (int i = 0; i < npc.Count; i++)
            {
                if (npc[i] != null)
                    target.Draw(npc[i], states);
            }
            // Only tiles within five cells of the visible area are drawn, and the bounds test
            // skips indices outside the grid.
            for (int x = tileX - 5; x < tileX + (Program.WinTileX + 5); x++)
            {
                for (int y = tileY - 5; y < tileY + (Program.WinTileY + 5); y++)
                {
                    if (x >= 0 && x < sizeX && y >= 0 && y < sizeY)
                        target.Draw(tile[x, y], states);
                }
            }
            #region Particles
            for (int i = 0; i < particle.Count; i++)
            {
                if (particle[i] != null)
                {
                    target.Draw(particle[i], states);
                }
            }
            #endregion
            #region HeathPlayer
            for (int i = 0; i < player.heath; i++)
            {
                if (heathRect[i] != null)
                {
                    // Drawn without states, so the level's Position does not apply and the hearts
                    // stay pinned to the top-left of the window.
                    target.Draw(heathRect[i]);
                }
            }
            #endregion
            if (element != null)
                target.Draw(element, states);
            int exp = (int)player.countExp;
            countExp.DisplayedString = exp.ToString();
            // The score text sits at the bottom-left corner, raised by its character size.
            countExp.Position = new Vector2f(0, Program.win.Size.Y - countExp.CharacterSize);
            target.Draw(countExp);
            // The camera moves after drawing, so the new Position takes effect on the next frame.
            MoveCamera(speedCamera);
            // Example: camera (1000,500) with an 800×600 window gives Position (-600,-200), which
            // puts world x 1000 at screen x 400.
            Position = -camera + new Vector2f(Program.win.Size.X / 2, Program.win.Size.Y / 2);
        }
    }
}
