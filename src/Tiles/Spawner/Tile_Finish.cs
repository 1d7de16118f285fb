/*
 * On its first Update, this transparent tile places the level's finish element and then turns its
 * own cell into air, so the spawn happens only once.
 */
using Mario.BackgroundElements;
using SFML.Graphics;
using SFML.System;

namespace Mario.Tiles.Spawner
{
    class Tile_Finish : Tile
    {
        public Tile_Finish(Level level) : base(Content.Tile_Metal, Color.Transparent, TileType.SPAWNER_FINISH, level)
        {

        }
        public void SpawnFinish()
        {
            level.element = new Element_Finish(Position, level);
            // Moves the element left by half its width and up by its height minus one tile.
            level.element.Position -= new SFML.System.Vector2f(level.element.rect.Size.X / 2, level.element.rect.Size.Y - SIZE);
            int PosX = (int)(Position.X / SIZE);
            int PosY = (int)(Position.Y / SIZE);
            level.SetTileType(PosX, PosY, TileType.AIR);
        }
        public override void Update()
        {
            SpawnFinish();
        }
    }
}
