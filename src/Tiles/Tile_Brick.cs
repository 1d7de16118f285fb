/*
 * Brick cell: the brick texture drawn untinted, with the base Tile behaviour.
 */
using SFML.Graphics;
using SFML.System;

namespace Mario.Tiles
{
    class Tile_Brick : Tile
    {
        public Tile_Brick(Level level) : base(Content.Tile_Brick, Color.White, TileType.BRICK, level){}
    }
}
