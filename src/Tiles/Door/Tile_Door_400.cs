/*
 * Door tile of type DOOR_400, which opens once the player has 400 exp.
 */
using SFML.Graphics;
using SFML.System;

namespace Mario.Tiles.Door
{
    class Tile_Door_400 : Tile_Door
    {
        public Tile_Door_400(Level level) : base(Content.Tile_Door_400, TileType.DOOR_400, level, 400)
        {

        }
    }
}
