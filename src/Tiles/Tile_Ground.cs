/*
 * Ground tile whose Update override is empty, so it does no work each frame.
 */
using SFML.Graphics;
namespace Mario.Tiles
{
    class Tile_Ground : Tile
    {
        public Tile_Ground(Level level) : base(Content.Tile_Ground, Color.White, TileType.GROUND, level) 
        {

        }
        public override void Update()
        {

        }
    }
}
