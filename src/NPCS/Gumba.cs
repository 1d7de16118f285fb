/*
 * Gumba is a one-tile enemy that walks back and forth, turning at walls and ledge edges. Update
 * only chooses the horizontal velocity; gravity and collision are left to NPC.Physics.
 */
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;
namespace Mario.NPCS
{
    class Gumba : NPC
    {
        private bool moveRight;
        public float speedMove;

        public Gumba(Vector2f position, Level level, float speedMove, bool moveRight) : base(position, new Vector2f(Tile.SIZE, Tile.SIZE), Content.NPC_Gumba, Color.White, 2, 1, 10, true, NPCType.GUMBA, level)
        {
            this.moveRight = moveRight;
            this.speedMove = speedMove;
        }

        public override void Update()
        {
            int tileX = (int)(Position.X / Tile.SIZE);
            int tileY = (int)(Position.Y / Tile.SIZE);

            // Turns left if the tile ahead at body height is solid or the tile under the next step
            // is air. The left-side check below runs afterwards, so it wins when both sides are
            // blocked.
            if (level.GetTileType(tileX+1, tileY) != TileType.AIR || level.GetTileType(tileX+1, tileY + 1) == TileType.AIR)
            {
                moveRight = false;
            }
            tileX = (int)((Position.X-1) / Tile.SIZE);
            if (level.GetTileType(tileX, tileY) != TileType.AIR || level.GetTileType(tileX, tileY + 1) == TileType.AIR)
            {
                moveRight = true;
            }
            if(moveRight)
            {
                velocity = new Vector2f(speedMove, velocity.Y);
            }
            if (!moveRight)
            {
                velocity = new Vector2f(-speedMove, velocity.Y);
            }
        }
    }
}
