/*
 * Invisible spawner tile that creates a HAMSTER NPC at its own cell corner.
 */
using Mario.NPCS;
using SFML.System;

namespace Mario.Tiles.Spawner
{
    class Tile_Hamster : Tile_Spawner
    {
        public Tile_Hamster(Level level) : base(TileType.SPAWNER_HAMSTER, NPCType.HAMSTER, new Vector2f(0, 0), level)
        {

        }
    }
}
