/*
 * Invisible spawner tile that creates a VENUS NPC 50 pixels above its cell.
 */
using Mario.NPCS;
using SFML.System;

namespace Mario.Tiles.Spawner
{
    class Tile_Venus : Tile_Spawner
    {
        public Tile_Venus(Level level) : base(TileType.SPAWNER_VENUS, NPCType.VENUS, new Vector2f(0, -50), level)
        {

        }
    }
}
