/*
 * Venus is a stationary enemy that turns to face the player, animates, and releases follower
 * particles in bursts.
 */
using Mario.Particles;
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;

namespace Mario.NPCS
{
    class Venus : NPC
    {
        public Animation venusMove;
        public float timer;
        /// <summary>
        /// Reload range for timer: Next(time / 2, time) with 100 gives 50 to 99 frames between
        /// bursts.
        /// </summary>
        public float time;

        public Venus(Vector2f position, Level level) : base(position, new Vector2f(36, 50), Content.NPC_Venus, Color.White, 3, 2, 10, true, NPCType.VENUS, level)
        {
            time = 100;
            venusMove = new Animation(Content.NPC_Venus, new Vector2i(0, 0), new Vector2i(76, 25), new Vector2i(19, 25), new Vector2i(19, 0), 20);
            rect.TextureRect = new IntRect(0, 0, 18, 25);
            rect.Origin = new Vector2f(sizeRect.X / 2, 0);
        } 

        public void CreatedParticle(int count)
        {
            timer--;
            if (timer < 0)
                timer = 0;
            if (timer == 0)
            {
                // With the 3 passed from Update, each burst spawns 1 or 2 particles, since Next
                // excludes its upper bound.
                count = Level.rand.Next(count / 2, count);
                for (int i = 0; i < count; i++)
                {
                    float x = Level.rand.Next((int)Position.X, (int)(Position.X+sizeRect.X));
                    float y = Level.rand.Next((int)Position.Y, (int)(Position.Y + sizeRect.Y));

                    Particle particle = new Particle_Follower(new Vector2f(x, y), level);
                    particle.velocity = new Vector2f(Level.rand.Next(-1, 2), 0);
                }
                timer = Level.rand.Next((int)time/2, (int)time);
            }
        }

        public override void CreateParticlesByDamage(int count)
        {
            for (int i = 0; i < count; i++)
            {
                float x = Level.rand.Next((int)Position.X, (int)(Position.X + sizeRect.X));
                float y = Level.rand.Next((int)Position.Y, (int)(Position.Y + sizeRect.Y));

                Particle particle = new Particle_Follower(new Vector2f(x, y), level);
                    // Damage particles spread sideways at -2 to 2, wider than the -1 to 1 of the
                    // periodic bursts.
                    particle.velocity = new Vector2f(Level.rand.Next(-2, 3), 0);
            }
        }

        public void LookAtPlayer()
        {
            // Scale is 1 while the player is to the left and -1 otherwise. The centred rect origin
            // keeps the flip in place.
            if (level.player.Position.X < Position.X)
            {
                rect.Scale = new Vector2f(1, 1);
            }
            else
            {
                rect.Scale = new Vector2f(-1, 1);
            }
        }

        public override void FixedUpdate()
        {
            // Zeroing velocity before each Physics step leaves only one frame of gravity, which
            // collision then cancels. Venus therefore stays put, and any knockback from GetDamage
            // lasts a single frame.
            velocity = new Vector2f(0, 0);
        }

        public override void Update()
        {
            venusMove.Update();
            venusMove.NextFrame();
            rect.TextureRect = venusMove.frame;
            LookAtPlayer();
            CreatedParticle(3);
        }
    }
}
