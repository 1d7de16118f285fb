/*
 * Door tile of type DOOR_500, which opens once the player has 500 exp.
 */
using SFML.Graphics;
using SFML.System;

namespace Mario.Tiles.Door
{
    class Tile_Door_500 : Tile_Door
    {
        public Tile_Door_500(Level level) : base(Content.Tile_Door_500, TileType.DOOR_500, level, 500)
        {

        }
    }
}
