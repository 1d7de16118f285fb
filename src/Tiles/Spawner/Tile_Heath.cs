/*
 * Invisible spawner tile that creates a HEATH NPC at its own cell.
 */
using SFML.System;

namespace Mario.Tiles.Spawner
{
    class Tile_Heath : Tile_Spawner
    {
        public Tile_Heath(Level level) : base(TileType.SPAWNER_HEATH, NPCS.NPCType.HEATH, new Vector2f(0, 0), level)
        {

        }
    }
}
