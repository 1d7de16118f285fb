/*
 * Invisible spawner tile that creates a MONEY NPC at its own cell corner.
 */
using Mario.NPCS;
using SFML.Graphics;
using SFML.System;

namespace Mario.Tiles.Spawner
{
    class Tile_Money : Tile_Spawner
    {
        public Tile_Money(Level level) : base(TileType.SPAWNER_MONEY, NPCType.MONEY, new Vector2f(0, 0), level)
        {

        }

    }
}
