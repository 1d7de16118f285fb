/*
 * Invisible spawner tile that creates a FIRE NPC one tile above its cell.
 */
using SFML.System;
using SFML.Graphics;
using Mario.NPCS;
namespace Mario.Tiles.Spawner
{
    class Tile_Fire : Tile_Spawner
    {
        public Tile_Fire(Level level):base(TileType.SPAWNER_FIRE, NPCType.FIRE, new Vector2f(0,-SIZE),level)
        {

        }
    }
}
