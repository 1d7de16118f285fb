/*
 * A foliage tile that sheds one or two falling follower particles at random intervals. When any
 * NPC comes within 10 pixels, it is destroyed with a larger burst. Update runs the particle timer
 * first, then the NPC check.
 */
using Mario.Particles;
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Foliage : Tile
    {

        private int timer;
        private int time;
        public Tile_Foliage(Level level) : base(Content.Tile_Foliage, Color.White, TileType.FOLIAGE,level)
        {
            time = 100;
            // The base interval is 50 to 99 frames. Each later wait is drawn again from half of it
            // up to it, for example 35 to 69 frames when time is 70.
            time = Level.rand.Next(time/2, time);
            timer = time;
        }
        public void DestroyTile()
        {
            // Zeroing the timer makes the next CreatedParticle fire at once, because it clamps the
            // decremented value back to 0.
            timer = 0;
            CreatedParticle(20);
            int PosXTile = (int)(Position.X / SIZE);
            int PosYTile = (int)(Position.Y / SIZE);

            level.SetTileType(PosXTile, PosYTile, TileType.AIR);
        }
        public void TestDestroyTile()
        {
            // The loop keeps going after a hit, so each overlapping NPC calls DestroyTile in that
            // Update.
            for (int i = 0; i <level.npc.Count; i++)
            {
                if (level.npc[i] != null)
                {
                    // The tile box is grown by 10 pixels on each side, and each NPC's box starts
                    // at Position minus Origin.
                    FloatRect rectToTile = new FloatRect(Position - new SFML.System.Vector2f(10, 10), new SFML.System.Vector2f(SIZE, SIZE) + new SFML.System.Vector2f(20, 20));
                    FloatRect rectToNPC = new FloatRect(level.npc[i].Position - level.npc[i].rect.Origin, level.npc[i].sizeRect);

                    if (rectToTile.Intersects(rectToNPC))
                    {
                        DestroyTile();
                    }
                }
            }
        }
        public void CreatedParticle(int count)
        {

            timer--;
            if (timer < 0)
                timer = 0;
            if(timer == 0)
            {
                // A count of 3 gives 1 or 2 particles, and a count of 20 gives 10 to 19.
                count = Level.rand.Next(count/2,count);
                for (int i = 0; i < count; i++)
                {
                    float X = Level.rand.Next((int)Position.X, (int)(Position.X + SIZE));
                    float Y = Level.rand.Next((int)Position.Y, (int)(Position.Y + SIZE)); 
                    Particle newParticle = new Particle_Follower(new SFML.System.Vector2f(X,Y), level);
                    newParticle.velocity = new SFML.System.Vector2f(Level.rand.Next(-1, 2), 0);
                }
                timer = Level.rand.Next(time / 2, time);
            }


        }
        public override void Update()
        {
            CreatedParticle(3);
            TestDestroyTile();
        }

    }
}
