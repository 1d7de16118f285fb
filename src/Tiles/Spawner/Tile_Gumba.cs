/*
 * Invisible spawner tile that creates a GUMBA NPC at its own cell.
 */
using SFML.System;
using Mario.NPCS;
namespace Mario.Tiles.Spawner
{
    class Tile_Gumba : Tile_Spawner
    {
        public Tile_Gumba(Level level):base(TileType.SPAWNER_GUMBA,NPCType.GUMBA, new Vector2f(0,0),level)
        {

        }

    }
}
