/*
 * Base for map cells: a 28-pixel textured square with a type, a reference back to its level and a
 * queue of NPCs to be spawned from it. Draw runs the virtual Update and then draws the square, and
 * Level.Draw draws only tiles near the view, so per-tile logic runs only there. SetTileRect picks
 * one 16-pixel cell of a 3×3 sheet from which of the four neighbours are air. CreateNPC moves
 * queued NPCs into the level's list at the tile's position.
 */
using SFML.Graphics;
using SFML.System;
using System.Collections.Generic;

namespace Mario.Tiles
{
    class Tile : Transformable, Drawable
    {
        /// <summary>
        /// Grid coordinates times SIZE give pixel positions; Level and Program divide pixels by the
        /// same value to get back to grid coordinates.
        /// </summary>
        public static int SIZE = 28;
        public RectangleShape rect;
        public TileType tileType;
        public Level level;
        /// <summary>
        /// NPCs waiting to be released into the level by CreateNPC.
        /// </summary>
        public List<NPCS.NPC> npc = new List<NPCS.NPC>();

        public Tile(Texture texture, Color color, TileType tileType, Level level)
        {
            rect = new RectangleShape(new Vector2f(SIZE, SIZE));
            rect.Texture = texture;
            rect.FillColor = color;
            this.tileType = tileType;
            this.level = level;
        }
        /// <summary>
        /// Out-of-grid coordinates count as AIR, matching Level.GetTileType.
        /// </summary>
        protected TileType GetType(int pX, int pY)
        {
            if (pX >= 0 && pX < level.sizeX && pY >= 0 && pY < level.sizeY)
            {
                return level.tile[pX, pY].tileType;
            }
            else
            {
                return TileType.AIR;
            }
        }
        /// <summary>
        /// Grid coordinates come from Position, so this must run after the tile has been placed.
        /// Each case picks a column and row in 16-pixel cells of the sheet; for example, air above
        /// and to the right with solid left and below gives the top-right cell at (32,0).
        /// </summary>
        public void SetTileRect()
        {
            int size = 16;
            int x = (int)(Position.X / SIZE);
            int y = (int)(Position.Y / SIZE);
            // Top edge: solid on the left, right and below, and open above.
            if (GetType(x - 1, y) != TileType.AIR &&
                GetType(x + 1, y) != TileType.AIR &&
                GetType(x, y + 1) != TileType.AIR &&
                GetType(x, y - 1) == TileType.AIR)
            {
                rect.TextureRect = new IntRect(size, 0, size, size);
            }
            else if (GetType(x, y) != TileType.AIR && 
                GetType(x, y) != TileType.AIR && 
                GetType(x, y) != TileType.AIR && 
                GetType(x, y) == TileType.AIR)
            {
                rect.TextureRect = new IntRect(size, 0, size, size);
            }
            else if (GetType(x - 1, y) != TileType.AIR && 
                GetType(x, y - 1) == TileType.AIR && 
                GetType(x + 1, y) == TileType.AIR && 
                GetType(x, y + 1) != TileType.AIR)
            {
                // Top-right corner: open above and to the right.
                rect.TextureRect = new IntRect(size * 2, 0, size, size);
            }
            else if (GetType(x - 1, y) != TileType.AIR && 
                GetType(x, y - 1) != TileType.AIR && 
                GetType(x + 1, y) == TileType.AIR && 
                GetType(x, y + 1) != TileType.AIR)
            {
                // Right edge: open only to the right.
                rect.TextureRect = new IntRect(size * 2, size, size, size);
            }
            else if (GetType(x - 1, y) != TileType.AIR && 
                GetType(x, y - 1) != TileType.AIR && 
                GetType(x + 1, y) == TileType.AIR && 
                GetType(x, y + 1) == TileType.AIR)
            {
                // Bottom-right corner: open to the right and below.
                rect.TextureRect = new IntRect(size * 2, size * 2, size, size);
            }
            else if (GetType(x - 1, y) != TileType.AIR && 
                GetType(x, y - 1) != TileType.AIR && 
                GetType(x + 1, y) != TileType.AIR && 
                GetType(x, y + 1) == TileType.AIR)
            {
                // Bottom edge: open only below.
                rect.TextureRect = new IntRect(size, size * 2, size, size);
            }
            else if (GetType(x - 1, y) == TileType.AIR && 
                GetType(x, y - 1) != TileType.AIR && 
                GetType(x + 1, y) != TileType.AIR && 
                GetType(x, y + 1) == TileType.AIR)
            {
                // Bottom-left corner: open to the left and below.
                rect.TextureRect = new IntRect(0, size * 2, size, size);
            }
            else if (GetType(x - 1, y) == TileType.AIR && 
                GetType(x, y - 1) != TileType.AIR && 
                GetType(x + 1, y) != TileType.AIR && 
                GetType(x, y + 1) != TileType.AIR)
            {
                // Left edge: open only to the left.
                rect.TextureRect = new IntRect(0, size, size, size);
            }
            else if (GetType(x - 1, y) == TileType.AIR && 
                GetType(x, y - 1) == TileType.AIR && 
                GetType(x + 1, y) != TileType.AIR && 
                GetType(x, y + 1) != TileType.AIR)
            {
                // Top-left corner: open to the left and above.
                rect.TextureRect = new IntRect(0, 0, size, size);
            }
            else
            {
                // Any other layout, such as fully surrounded or fully isolated, uses the centre
                // cell.
                rect.TextureRect = new IntRect(size, size, size, size);
            }
        }
        /// <summary>
        /// Each queued NPC is placed at this tile's pixel corner and takes the first null slot in
        /// level.npc, or is appended if none is free. The queue is then replaced with an empty
        /// list, so a second call adds nothing again.
        /// </summary>
        public void CreateNPC()
        {
            if(npc != null)
            {
                int x = (int)(Position.X / SIZE);
                int y = (int)(Position.Y / SIZE);
                for (int i = 0; i < npc.Count; i++)
                {
                    npc[i].Position = new Vector2f(x * SIZE, y * SIZE);
                    bool notSet = true;
                    for (int j = 0; j < level.npc.Count; j++)
                    {
                        if (level.npc[j] == null)
                        {
                            level.npc[j] = npc[i];
                            notSet = false;
                            break;
                        }
                    }
                    if (notSet)
                    {
                        level.npc.Add(npc[i]);
                    }
                }
                npc = new List<NPCS.NPC>();
            }
        }
        public void AddNPC(NPCS.NPC addNPC)
        {
            npc.Add(addNPC);
        }
        public virtual void Update() { }
        public void Draw(RenderTarget target, RenderStates states)
        {
            states.Transform *= Transform;
            // Update runs once per draw, tying any subclass behaviour to the frame rate and to the
            // tile being in view.
            Update();
            target.Draw(rect, states);
        }
    }
}
