/*
 * Door tile of type DOOR_300, which opens once the player has 300 exp.
 */
using SFML.Graphics;
using SFML.System;

namespace Mario.Tiles.Door
{
    class Tile_Door_300 : Tile_Door
    {
        public Tile_Door_300(Level level) : base(Content.Tile_Door_300, TileType.DOOR_300, level, 300)
        {

        }
    }
}
